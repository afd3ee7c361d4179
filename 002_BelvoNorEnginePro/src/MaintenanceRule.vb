' Wraps one maintenance rule stored in the repository tables (ET_RULES with its ET_SCHEDULE,
' action and ET_PATHS rows) and turns it into agent jobs on a managed server. The scalar property
' setters check the MaintenanceAdministrator privilege, write the new value with a fresh
' last_update to the rule row, and update the in-memory field only after that write, so an
' exception from the write leaves the object as it was. Schedule, the typed action views and Paths
' are read lazily on first use and kept in fields; ClearActionCache and the Action setters drop
' the action caches. AttachJob either applies database properties directly, builds one parallel
' job per database, or builds one shared sequential job with a step per database; each step
' command is the matching action's ActionSQL followed by Paths.BackupPathSQL. DetachJob removes
' the database from both job layouts, and Delete removes only repository rows.
#Region " Imports "

Imports System
Imports Microsoft.VisualBasic
Imports BelvoNor.Engine.Base

#End Region

#Region " MaintenanceRule "

Public Class MaintenanceRule

#Region " Constants "

    ''' <summary>
    ''' Category passed to AddJobSecure whenever a job is created here, and to UpdateJobSecure each
    ''' time the parallel job is refreshed; a change affects only jobs created or updated
    ''' afterwards.
    ''' </summary>
    Private Const c_strJobCategoryDefault As String = "AlneTro SQL - Maintenance"

#End Region

#Region " Variables "

    ''' <summary>
    ''' Server this rule belongs to; repository SQL goes through its
    ''' ServerCollection.SqlManageServer.Query, privilege checks through ValidateSecurity, and job
    ''' work through its Agent.
    ''' </summary>
    Private m_objServer As SQLServer

    ''' <summary>
    ''' Key of the rule row; each ET_RULES statement in this class filters on it, and Paths and
    ''' Delete use it as the rule_id of ET_PATHS.
    ''' </summary>
    Private m_intRuleId As Integer
    Private m_strRuleName As String
    ''' <summary>
    ''' Fixed at construction; selects the wording in Description, the command built by the attach
    ''' methods, the job layout in AttachJob and DetachJob, and which action table Delete clears.
    ''' </summary>
    Private m_enuRuleCategory As RuleCategoryEnum
    Private m_strRuleDescription As String
    ''' <summary>
    ''' Trimmed, with spaces turned into underscores, it ends the parallel job name, so two non-user
    ''' rules on one database with the same suffix resolve to the same parallel job.
    ''' </summary>
    Private m_strRuleSuffix As String
    Private m_dtmLastUpdate As DateTime
    ''' <summary>
    ''' Zero means the rule has no ET_SCHEDULE row yet: Schedule then returns Nothing, and
    ''' SetSchedule inserts a row and stores the identity it gets back here.
    ''' </summary>
    Private m_intScheduleId As Integer
    ''' <summary>
    ''' Shared by all typed action views below; zero makes the Action getter throw, while the typed
    ''' views are still constructed with it.
    ''' </summary>
    Private m_intActionId As Integer
    ''' <summary>
    ''' An empty string means no success handler: Description omits the clause and the attach
    ''' methods create no on-success step, and the sequential path also deletes an existing one.
    ''' </summary>
    Private m_strSuccessCommand As String
    Private m_enuSuccessType As SqlJobStep.StepSubSystemEnum
    Private m_strSuccessDatabase As String
    ''' <summary>
    ''' Same rule as the success command, applied to the on-failure handler step.
    ''' </summary>
    Private m_strFailCommand As String
    Private m_enuFailType As SqlJobStep.StepSubSystemEnum
    Private m_strFailDatabase As String
    ''' <summary>
    ''' Defaults to True, but the constructor always overwrites it; decides whether AttachJob builds
    ''' the shared sequential job or a per-database parallel job.
    ''' </summary>
    Private m_bolSequentialRule As Boolean = True

    ''' <summary>
    ''' Cached schedule, filled by the Schedule getter on first read or by SetSchedule; it stays
    ''' Nothing when ScheduleId is 0 or no ET_SCHEDULE row matches.
    ''' </summary>
    Private m_objSchedule As SqlJobSchedule
    ''' <summary>
    ''' Lazily built views of the same action id, one per action type; each is created on first
    ''' access of its property, and ClearActionCache resets them together so they are re-read after
    ''' the action id changes.
    ''' </summary>
    Private m_objActionProperties As MaintenanceRuleActionProperties
    Private m_objActionBackup As MaintenanceRuleActionBackup
    Private m_objActionReindex As MaintenanceRuleActionReindex
    Private m_objActionShrink As MaintenanceRuleActionShrink
    Private m_objActionStatistics As MaintenanceRuleActionStatistics
    Private m_objActionIntegrity As MaintenanceRuleActionIntegrity
    Private m_objActionUser As MaintenanceRuleActionUser
    ''' <summary>
    ''' Rule paths loaded for Id on first access; no member of this class resets it.
    ''' </summary>
    Private m_colPaths As RulePathCollection

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Only stores the values: no repository read, privilege check or validation happens here.
    ''' objServer is passed ByRef but is only assigned to the field.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, _
                   ByVal intRuleId As Integer, _
                   ByVal strRuleName As String, _
                   ByVal enuRuleCategory As RuleCategoryEnum, _
                   ByVal strRuleSuffix As String, _
                   ByVal intScheduleId As Integer, _
                   ByVal intActionId As Integer, _
                   ByVal strRuleDescription As String, _
                   ByVal strSuccessCommand As String, _
                   ByVal enuSuccessType As SqlJobStep.StepSubSystemEnum, _
                   ByVal strSuccessDatabase As String, _
                   ByVal strFailCommand As String, _
                   ByVal enuFailType As SqlJobStep.StepSubSystemEnum, _
                   ByVal strFailDatabase As String, _
                   ByVal bolSequentialRule As Boolean)

        ' Store values
        m_objServer = objServer
        m_intRuleId = intRuleId
        m_strRuleName = strRuleName
        m_enuRuleCategory = enuRuleCategory
        m_strRuleDescription = strRuleDescription
        m_strRuleSuffix = strRuleSuffix
        m_intScheduleId = intScheduleId
        m_intActionId = intActionId
        m_strSuccessCommand = strSuccessCommand
        m_enuSuccessType = enuSuccessType
        m_strSuccessDatabase = strSuccessDatabase
        m_strFailCommand = strFailCommand
        m_enuFailType = enuFailType
        m_strFailDatabase = strFailDatabase
        m_bolSequentialRule = bolSequentialRule

    End Sub

#End Region

#Region " Server "

    ''' <summary>
    ''' Private shortcut used by the members that query the repository, check privileges or work
    ''' with agent jobs.
    ''' </summary>
    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

#End Region

#Region " Id "

    ''' <summary>
    ''' Rule row key, read-only; it is concatenated as a number into the WHERE clause of each
    ''' ET_RULES statement here.
    ''' </summary>
    Public ReadOnly Property Id() As Integer
        Get
            Return m_intRuleId
        End Get
    End Property

#End Region

#Region " Name "

    ''' <summary>
    ''' Also forms the step names, schedule name and sequential job name used by the attach and
    ''' detach methods, which find their steps and jobs only by these names; IsSQLManageDefaultRule
    ''' looks it up as well.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            Return m_strRuleName
        End Get
    End Property

#End Region

#Region " SequentialRule "

    ''' <summary>
    ''' The setter checks the MaintenanceAdministrator privilege, writes the flag as a bit with a
    ''' new last_update, then updates the field. Changing it does not move an attached job by
    ''' itself; the next attach removes the other layout, and DetachJob clears both.
    ''' </summary>
    Public Property SequentialRule() As Boolean
        Get
            Return m_bolSequentialRule
        End Get
        Set(ByVal Value As Boolean)

            ' Validate security
            Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, True)

            ' Update
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_RULES SET last_update = GETDATE(), sequential_rule = " & BooleanToBit(Value) & " WHERE [id] = " & Id.ToString, 60, "", Nothing)

            ' Update memory object
            m_bolSequentialRule = Value

        End Set
    End Property

#End Region

#Region " Description "

    ''' <summary>
    ''' Builds a readable summary from the category and the cached action views; the attach methods
    ''' reuse it as the job description after a fixed prefix. Reading it can hit the repository,
    ''' since it touches lazy members such as ActionBackup, Paths and Action.
    ''' </summary>
    Public ReadOnly Property Description() As String
        Get

            ' Grab type specific description
            Dim strDescription As String = ""
            ' Each job-based branch starts from its own fixed header; the Properties branch
            ' instead collects settings first and wraps them at the end.
            Select Case Category
                ' Lists only settings whose value is not UNKNOWN; each is appended as ', Label:
                ' value' using the enum member's name.
                Case RuleCategoryEnum.Properties

                    ' Build
                    If Not ActionProperties.Properties.Status = DatabasePropertiesBASE.StatusEnum.UNKNOWN Then _
                        strDescription &= ", Status: " & ActionProperties.Properties.Status.ToString
                    If Not ActionProperties.Properties.Recovery = DatabasePropertiesBASE.RecoveryModelEnum.UNKNOWN Then _
                        strDescription &= ", Recovery: " & ActionProperties.Properties.Recovery.ToString
                    If Not ActionProperties.Properties.Updateability = DatabasePropertiesBASE.UpdateabilityEnum.UNKNOWN Then _
                        strDescription &= ", Updateability: " & ActionProperties.Properties.Updateability.ToString
                    If Not ActionProperties.Properties.UserAccess = DatabasePropertiesBASE.UserAccessEnum.UNKNOWN Then _
                        strDescription &= ", UserAccess: " & ActionProperties.Properties.UserAccess.ToString
                    If Not ActionProperties.Properties.AutoClose = DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then _
                        strDescription &= ", AutoClose: " & ActionProperties.Properties.AutoClose.ToString
                    If Not ActionProperties.Properties.AutoShrink = DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then _
                        strDescription &= ", AutoShrink: " & ActionProperties.Properties.AutoShrink.ToString
                    If Not ActionProperties.Properties.AutoCreateStatistics = DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then _
                        strDescription &= ", AutoCreateStatistics: " & ActionProperties.Properties.AutoCreateStatistics.ToString
                    If Not ActionProperties.Properties.AutoUpdateStatistics = DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then _
                        strDescription &= ", AutoUpdateStatistics: " & ActionProperties.Properties.AutoUpdateStatistics.ToString
                    If Not ActionProperties.Properties.RecursiveTriggersEnabled = DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then _
                        strDescription &= ", RecursiveTriggersEnabled: " & ActionProperties.Properties.RecursiveTriggersEnabled.ToString
                    If Not ActionProperties.Properties.TornPageDetectionEnabled = DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then _
                        strDescription &= ", TornPageDetectionEnabled: " & ActionProperties.Properties.TornPageDetectionEnabled.ToString
                    If Not ActionProperties.Properties.CloseCursorsOnCommit = DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then _
                        strDescription &= ", CloseCursorsOnCommit: " & ActionProperties.Properties.CloseCursorsOnCommit.ToString
                    If Not ActionProperties.Properties.LocalCursorDefault = DatabasePropertiesBASE.CursorEnum.UNKNOWN Then _
                        strDescription &= ", LocalCursorDefault: " & ActionProperties.Properties.LocalCursorDefault.ToString
                    If Not ActionProperties.Properties.AnsiNullDefault = DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then _
                        strDescription &= ", AnsiNullDefault: " & ActionProperties.Properties.AnsiNullDefault.ToString
                    If Not ActionProperties.Properties.AnsiNullsEnabled = DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then _
                        strDescription &= ", AnsiNullsEnabled: " & ActionProperties.Properties.AnsiNullsEnabled.ToString
                    If Not ActionProperties.Properties.AnsiPaddingEnabled = DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then _
                        strDescription &= ", AnsiPaddingEnabled: " & ActionProperties.Properties.AnsiPaddingEnabled.ToString
                    If Not ActionProperties.Properties.AnsiWarningsEnabled = DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then _
                        strDescription &= ", AnsiWarningsEnabled: " & ActionProperties.Properties.AnsiWarningsEnabled.ToString
                    If Not ActionProperties.Properties.ArithmeticAbortEnabled = DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then _
                        strDescription &= ", ArithmeticAbortEnabled: " & ActionProperties.Properties.ArithmeticAbortEnabled.ToString
                    If Not ActionProperties.Properties.NullConcat = DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then _
                        strDescription &= ", NullConcat: " & ActionProperties.Properties.NullConcat.ToString
                    If Not ActionProperties.Properties.NumericRoundAbortEnabled = DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then _
                        strDescription &= ", NumericRoundAbortEnabled: " & ActionProperties.Properties.NumericRoundAbortEnabled.ToString
                    If Not ActionProperties.Properties.QuotedIdentifiersEnabled = DatabasePropertiesBASE.OnOffEnum.UNKNOWN Then _
                        strDescription &= ", QuotedIdentifiersEnabled: " & ActionProperties.Properties.QuotedIdentifiersEnabled.ToString
                    ' Drops the leading comma and space of the first entry. Example: with only
                    ' Status and Recovery known, ', Status: X, Recovery: Y' becomes 'Status: X,
                    ' Recovery: Y' and the result is 'Database properties rule. (Status: X,
                    ' Recovery: Y)'; with nothing known the text stays empty and the result ends
                    ' in '()'.
                    If strDescription.Length >= 2 Then strDescription = strDescription.Substring(2, strDescription.Length - 2)
                    strDescription = "Database properties rule. (" & strDescription
                    strDescription &= ")"

                ' Backup wording follows the flag, backup type, expiry and location, then optional
                ' extras and handlers in a fixed order.
                Case RuleCategoryEnum.Backup

                    ' Build
                    strDescription = "Database backup rule "
                    ' The Sequential or Parallel label reflects the current flag, not the job that
                    ' is actually attached.
                    If SequentialRule Then
                        strDescription &= "(Sequential)."
                    Else
                        strDescription &= "(Parallel)."
                    End If

                    Select Case ActionBackup.BackupType
                        Case DatabaseBASE.BackupTypeEnum.D
                            strDescription &= " FULL DATA backup"
                        Case DatabaseBASE.BackupTypeEnum.L
                            strDescription &= " Transaction LOG backup"
                        Case DatabaseBASE.BackupTypeEnum.I
                            strDescription &= " Differential DATA backup"
                    End Select

                    ' TTL is in days; for example TTL 7 adds ' with 7 day(s) expiration', while 0
                    ' or a negative value reads as no expiration.
                    If ActionBackup.TTL > 0 Then
                        strDescription &= " with " & ActionBackup.TTL.ToString & " day(s) expiration"
                    Else
                        strDescription &= " with no expiration"
                    End If

                    ' An empty location is described as the default backup location; anything else
                    ' is quoted as given.
                    If ActionBackup.Location = "" Then
                        strDescription &= " to the default backup location"
                    Else
                        strDescription &= " to '" & ActionBackup.Location & "'"
                    End If

                    ' Compression is mentioned when the level is above 0; encryption, FTP copy and
                    ' extra copy only when their strings are non-empty.
                    If ActionBackup.CompressionLevel > 0 Then strDescription &= ", with compression"
                    If Not ActionBackup.EncryptionKey = "" Then strDescription &= ", with encryption"
                    If Not ActionBackup.FtpLocation = "" Then strDescription &= ", copy the backup file to an FTP location (" & ActionBackup.FtpLocation & ")"
                    If Not ActionBackup.CopyLocation = "" Then strDescription &= ", copy the backup file to additional location (" & ActionBackup.CopyLocation & ")"

                    ' Handler clauses name only the subsystem type from the enum, never the
                    ' command text.
                    If Not SuccessCommand = "" Then strDescription &= ", upon success run custom " & _
                        SuccessType.ToString & " command"
                    If Not FailCommand = "" Then strDescription &= ", upon failure run custom " & _
                        FailType.ToString & " command"


                ' The optimization kind comes from Action.StrParam1; the Action getter builds a
                ' new action object on each call and throws when the rule has no action id.
                Case RuleCategoryEnum.Optimization

                    ' Build
                    strDescription = "Database optimization rule "
                    If SequentialRule Then
                        strDescription &= "(Sequential)."
                    Else
                        strDescription &= "(Parallel)."
                    End If

                    ' Only the four literal kinds below add action text; any other StrParam1
                    ' leaves just the header and the handler clauses.
                    Select Case Action.StrParam1

                        Case "REINDEX"
                            ' Rebuild uses either the original or a custom fill factor; for
                            ' example RebuildFillFactor 80 gives ' with a custom fill factor of
                            ' 80%'. Defrag does not mention fill factor.
                            If ActionReindex.Rebuild Then
                                strDescription &= " REBUILD indexes"
                                If ActionReindex.RebuildOriginalFillFactor Then
                                    strDescription &= " with the original fill factor"
                                Else
                                    strDescription &= " with a custom fill factor of " & ActionReindex.RebuildFillFactor.ToString & "%"
                                End If
                            Else
                                strDescription &= " DEFRAG indexes"
                            End If
                            ' The ScanDensityMargin threshold is printed for both rebuild and
                            ' defrag.
                            strDescription &= " where ScanDensity is above " & ActionReindex.ScanDensityMargin.ToString
                            If ActionReindex.UseSimpleRecovery = True Then _
                                strDescription &= " (Use SIMPLE recovery for this operation)"

                        Case "SHRINK"
                            ' Each shrink part is added only when its flag is set; the database
                            ' part shows a percentage of free space and the log part a size in MB.
                            If ActionShrink.ShrinkDatabase = True Then strDescription &= " Shrink DATABASE and keep " & _
                                ActionShrink.DesiredDatabaseSize.ToString & "% free"
                            If ActionShrink.ShrinkLog = True Then strDescription &= " ,shrink and truncate the LOG files to size of " & _
                                ActionShrink.DesiredLogSize.ToString & "MB"

                        Case "STATISTICS"
                            strDescription &= " Update database statistics"

                        ' Only the three repair types below add a repair clause; other values
                        ' describe a plain check.
                        Case "INTEGRITY"
                            strDescription &= " Perform database integrity check"
                            Select Case ActionIntegrity.RepairType
                                Case DatabaseBASE.IntegrityRepairType.REPAIR_FAST
                                    strDescription &= " with basic non-risky repair option (REPAIR_FAST)"
                                Case DatabaseBASE.IntegrityRepairType.REPAIR_REBUILD
                                    strDescription &= " with basic repair, including indexes (REPAIR_REBUILD)"
                                Case DatabaseBASE.IntegrityRepairType.REPAIR_ALLOW_DATA_LOSS
                                    strDescription &= " with advanced repair, including structure and indexes (REPAIR_ALLOW_DATA_LOSS)"
                            End Select

                    End Select

                    If Not SuccessCommand = "" Then strDescription &= ", upon success run custom " & _
                        SuccessType.ToString & " command"
                    If Not FailCommand = "" Then strDescription &= ", upon failure run custom " & _
                        FailType.ToString & " command"


                ' User defined wording covers the custom command, the extra paths and the
                ' handlers.
                Case RuleCategoryEnum.UserDefined

                    ' Build
                    strDescription = "User defined maintenance rule "
                    If SequentialRule Then
                        strDescription &= "(Sequential)."
                    Else
                        strDescription &= "(Parallel)."
                    End If

                    ' The command text itself is never shown, only its subsystem type.
                    If Not ActionUser.ActionCommand = "" Then strDescription &= " Execute custom " & _
                        ActionUser.ActionType.ToString & " command"

                    ' Reading Paths.Count loads the rule's paths on first use; BackupLocation is
                    ' consulted only when at least one path exists.
                    If Paths.Count > 0 Then
                        If Paths.BackupLocation = "" Then
                            strDescription &= ", backup additional paths to the default backup location"
                        Else
                            strDescription &= ", backup additional paths to '" & Paths.BackupLocation & "'"
                        End If
                    End If

                    If Not SuccessCommand = "" Then strDescription &= ", upon success run custom " & _
                        SuccessType.ToString & " command"
                    If Not FailCommand = "" Then strDescription &= ", upon failure run custom " & _
                        FailType.ToString & " command"


            End Select

            ' Return results
            Return strDescription

        End Get
    End Property

#End Region

#Region " Category "

    ''' <summary>
    ''' Read-only: the category can be set only through the constructor.
    ''' </summary>
    Public ReadOnly Property Category() As RuleCategoryEnum
        Get
            Return m_enuRuleCategory
        End Get
    End Property

#End Region

#Region " LastUpdate "

    ''' <summary>
    ''' Queried from ET_RULES on each read rather than cached, so it reflects the setters' writes;
    ''' IgnoreNullDate is given DateTime.MinValue as the fallback for a null result.
    ''' </summary>
    Public ReadOnly Property LastUpdate() As DateTime
        Get
            Dim strSQL As String = ""
            ' Id is concatenated as a number; TOP 1 keeps the scalar to a single row.
            strSQL = "SELECT TOP 1 [last_update] FROM sqlmanage..ET_RULES WHERE [id] = " & Id.ToString

            Return IgnoreNullDate( _
                Server.ServerCollection.SqlManageServer.Query.ExecuteScalar( _
                strSQL, _
                60, _
                True, _
                "", _
                True, _
                Nothing), _
                DateTime.MinValue _
            )
        End Get
    End Property

#End Region

#Region " IsSQLManageDefaultRule "

    ''' <summary>
    ''' True when the server's default rule settings hold an item under this rule's Name. Any
    ''' exception on the way, such as a missing settings object or a failing lookup, is reported as
    ''' False.
    ''' </summary>
    Public ReadOnly Property IsSQLManageDefaultRule() As Boolean
        Get
            Try
                If Server.SQLManage.Settings.DefaultRules.Item(Name) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

#End Region

#Region " RuleSuffix "

    ''' <summary>
    ''' The setter trims the value and doubles single quotes so it stays inside the N'...' literal,
    ''' but stores the untrimmed Value in the field. DetachParallelJob rebuilds the parallel job
    ''' name from the current suffix, so a job attached under an earlier suffix is no longer matched
    ''' by it.
    ''' </summary>
    Public Property RuleSuffix() As String
        Get
            Return m_strRuleSuffix
        End Get
        Set(ByVal Value As String)

            ' Validate security
            Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, True)

            ' Update
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_RULES SET last_update = GETDATE(), rule_suffix = N'" & Trim(Value).Replace("'", "''") & "' WHERE [id] = " & Id.ToString, 60, "", Nothing)

            ' Update memory object
            m_strRuleSuffix = Value

        End Set
    End Property

#End Region

#Region " ScheduleId "

    ''' <summary>
    ''' Zero until SetSchedule inserts a schedule row; Schedule, SetSchedule and Delete all key
    ''' ET_SCHEDULE on it.
    ''' </summary>
    Public ReadOnly Property ScheduleId() As Integer
        Get
            Return m_intScheduleId
        End Get
    End Property

#End Region

#Region " SuccessCommand "

    ''' <summary>
    ''' Empty means no success handler. The setter trims and quote-doubles the value for the
    ''' repository but keeps the untrimmed Value in memory, which is what the attach methods use.
    ''' </summary>
    Public Property SuccessCommand() As String
        Get
            Return m_strSuccessCommand
        End Get
        Set(ByVal Value As String)

            ' Validate security
            Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, True)

            ' Update
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_RULES SET last_update = GETDATE(), success_command = N'" & Trim(Value).Replace("'", "''") & "' WHERE [id] = " & Id.ToString, 60, "", Nothing)

            ' Update memory object
            m_strSuccessCommand = Value

        End Set
    End Property

#End Region

#Region " SuccessType "

    ''' <summary>
    ''' Subsystem the success handler step runs under; the setter writes the enum's numeric value
    ''' into success_type.
    ''' </summary>
    Public Property SuccessType() As SqlJobStep.StepSubSystemEnum
        Get
            Return m_enuSuccessType
        End Get
        Set(ByVal Value As SqlJobStep.StepSubSystemEnum)

            ' Validate security
            Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, True)

            ' Update
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_RULES SET last_update = GETDATE(), success_type = " & Value & " WHERE [id] = " & Id.ToString, 60, "", Nothing)

            ' Update memory object
            m_enuSuccessType = Value

        End Set
    End Property

#End Region

#Region " SuccessDatabase "

    ''' <summary>
    ''' Database the success handler step runs in; stored trimmed, kept in memory as given.
    ''' </summary>
    Public Property SuccessDatabase() As String
        Get
            Return m_strSuccessDatabase
        End Get
        Set(ByVal Value As String)

            ' Validate security
            Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, True)

            ' Update
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_RULES SET last_update = GETDATE(), success_database = N'" & Trim(Value).Replace("'", "''") & "' WHERE [id] = " & Id.ToString, 60, "", Nothing)

            ' Update memory object
            m_strSuccessDatabase = Value

        End Set
    End Property

#End Region

#Region " FailCommand "

    ''' <summary>
    ''' Empty means no failure handler; stored trimmed and quote-doubled, kept in memory as given.
    ''' </summary>
    Public Property FailCommand() As String
        Get
            Return m_strFailCommand
        End Get
        Set(ByVal Value As String)

            ' Validate security
            Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, True)

            ' Update
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_RULES SET last_update = GETDATE(), fail_command = N'" & Trim(Value).Replace("'", "''") & "' WHERE [id] = " & Id.ToString, 60, "", Nothing)

            ' Update memory object
            m_strFailCommand = Value

        End Set
    End Property

#End Region

#Region " FailType "

    ''' <summary>
    ''' Subsystem of the failure handler step, written to fail_type as its numeric value.
    ''' </summary>
    Public Property FailType() As SqlJobStep.StepSubSystemEnum
        Get
            Return m_enuFailType
        End Get
        Set(ByVal Value As SqlJobStep.StepSubSystemEnum)

            ' Validate security
            Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, True)

            ' Update
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_RULES SET last_update = GETDATE(), fail_type = " & Value & " WHERE [id] = " & Id.ToString, 60, "", Nothing)

            ' Update memory object
            m_enuFailType = Value

        End Set
    End Property

#End Region

#Region " FailDatabase "

    ''' <summary>
    ''' Database the failure handler step runs in; same trimming and quoting as the other text
    ''' setters.
    ''' </summary>
    Public Property FailDatabase() As String
        Get
            Return m_strFailDatabase
        End Get
        Set(ByVal Value As String)

            ' Validate security
            Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, True)

            ' Update
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_RULES SET last_update = GETDATE(), fail_database = N'" & Trim(Value).Replace("'", "''") & "' WHERE [id] = " & Id.ToString, 60, "", Nothing)

            ' Update memory object
            m_strFailDatabase = Value

        End Set
    End Property

#End Region

#Region " Schedule "

    ''' <summary>
    ''' Returns Nothing for ScheduleId 0 without a query. Otherwise the first read loads the row and
    ''' caches it, with null columns read as 0; if no row matches, nothing is cached and the next
    ''' read queries again. The attach methods read Schedule members directly, so attaching needs a
    ''' stored schedule.
    ''' </summary>
    Public ReadOnly Property Schedule() As SqlJobSchedule
        Get

            ' Read schedule if needed
            If ScheduleId = 0 Then Return Nothing
            If m_objSchedule Is Nothing Then
                For Each drData As DataRow In _
                    Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect( _
                        "SELECT TOP 1 [freq_type], [freq_interval], [freq_subday_type], [freq_subday_interval], [freq_relative_interval], [freq_recurrence_factor], [active_start_date], [active_end_date], [active_start_time], [active_end_time] FROM sqlmanage..ET_SCHEDULE WHERE [id] = " & ScheduleId.ToString, _
                        60, _
                        "", _
                        True, _
                        Nothing _
                    ).Rows

                    ' Create new schedule
                    m_objSchedule = New SqlJobSchedule( _
                        IgnoreNullInteger(drData("freq_type"), 0), _
                        IgnoreNullInteger(drData("freq_interval"), 0), _
                        IgnoreNullInteger(drData("freq_subday_type"), 0), _
                        IgnoreNullInteger(drData("freq_subday_interval"), 0), _
                        IgnoreNullInteger(drData("freq_relative_interval"), 0), _
                        IgnoreNullInteger(drData("freq_recurrence_factor"), 0), _
                        IgnoreNullInteger(drData("active_start_date"), 0), _
                        IgnoreNullInteger(drData("active_end_date"), 0), _
                        IgnoreNullInteger(drData("active_start_time"), 0), _
                        IgnoreNullInteger(drData("active_end_time"), 0) _
                    )
                    ' Only the first row is used, matching the TOP 1 in the query.
                    Exit For
                Next
            End If

            ' Return results
            Return m_objSchedule

        End Get
    End Property

#End Region

#Region " SetSchedule "

    ''' <summary>
    ''' Writes the schedule to the repository only; jobs already attached keep their agent schedule
    ''' until AttachJob runs again and copies Schedule into them. The passed object becomes the
    ''' cached schedule.
    ''' </summary>
    Public Sub SetSchedule(ByRef objSchedule As SqlJobSchedule)

        ' Make sure we have a valid value
        If objSchedule Is Nothing Then Throw New Exception("Schedule value is invalid")

        ' Validate security
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, True)

        ' Update
        Dim strSQL As String = ""
        ' A nonzero ScheduleId means the row exists and is updated in place; zero means a new row
        ' must be inserted and linked to the rule.
        If Not ScheduleId = 0 Then

            ' Update existing
            strSQL = "UPDATE sqlmanage..ET_SCHEDULE SET" & _
                " freq_type = " & objSchedule.FreqType & "," & _
                " freq_interval = " & objSchedule.FreqInterval & "," & _
                " freq_subday_type = " & objSchedule.FreqSubdayType & "," & _
                " freq_subday_interval = " & objSchedule.FreqSubdayInterval & "," & _
                " freq_relative_interval = " & objSchedule.FreqRelativeInterval & "," & _
                " freq_recurrence_factor = " & objSchedule.FreqRecurrenceFactor & "," & _
                " active_start_date = " & objSchedule.ActiveStartDate & "," & _
                " active_end_date = " & objSchedule.ActiveEndDate & "," & _
                " active_start_time = " & objSchedule.ActiveStartTime & "," & _
                " active_end_time = " & objSchedule.ActiveEndTime & _
                " WHERE [id] = " & ScheduleId
            ' All ten schedule columns are overwritten from objSchedule, with the values
            ' concatenated as numbers.
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery( _
                strSQL, _
                60, _
                "", _
                Nothing _
            )
            ' The schedule lives in its own table, so the rule row's last_update is bumped
            ' separately to record the change.
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_RULES SET last_update = GETDATE() WHERE [id] = " & Id.ToString, 60, "", Nothing)

        Else

            ' Insert new one
            strSQL = "INSERT INTO sqlmanage..ET_SCHEDULE (" & _
                "freq_type, " & _
                "freq_interval, " & _
                "freq_subday_type, " & _
                "freq_subday_interval, " & _
                "freq_relative_interval, " & _
                "freq_recurrence_factor, " & _
                "active_start_date, " & _
                "active_end_date, " & _
                "active_start_time, " & _
                "active_end_time" & _
                ") VALUES (" & _
                objSchedule.FreqType & ", " & _
                objSchedule.FreqInterval & ", " & _
                objSchedule.FreqSubdayType & ", " & _
                objSchedule.FreqSubdayInterval & ", " & _
                objSchedule.FreqRelativeInterval & ", " & _
                objSchedule.FreqRecurrenceFactor & ", " & _
                objSchedule.ActiveStartDate & ", " & _
                objSchedule.ActiveEndDate & ", " & _
                objSchedule.ActiveStartTime & ", " & _
                objSchedule.ActiveEndTime & _
                ") " & vbNewLine & _
                "SELECT @@IDENTITY"
            ' The INSERT and SELECT @@IDENTITY run as one batch, so the scalar returned is the new
            ' schedule id. It must be stored before the next statement, which writes ScheduleId
            ' into schedule_id.
            m_intScheduleId = Server.ServerCollection.SqlManageServer.Query.ExecuteScalar( _
                strSQL, _
                60, _
                True, _
                "", _
                True, _
                Nothing _
            )

            ' Update rule table with new schedule id
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_RULES SET last_update = GETDATE(), schedule_id = " & ScheduleId.ToString & " WHERE [id] = " & Id.ToString, 60, "", Nothing)

        End If

        ' Update memory object
        m_objSchedule = objSchedule

    End Sub

#End Region

#Region " Action "

    ''' <summary>
    ''' The getter returns a new MaintenanceRuleActionBase on each call and throws if the rule has
    ''' no action id. The setter calls Value.Update, points action_id at the id it returns and
    ''' clears the typed caches so they are rebuilt from that id.
    ''' </summary>
    Public Property Action() As MaintenanceRuleActionBase
        Get

            ' Read action
            If m_intActionId = 0 Then Throw New Exception("This rule has no associated action")
            Return New MaintenanceRuleActionBase(Server, m_intActionId)

        End Get
        Set(ByVal Value As MaintenanceRuleActionBase)

            ' Validate security
            Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, True)

            ' Update
            Dim intActionId As Integer = Value.Update
            ' Whatever id Update returns becomes the rule's action_id.
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_RULES SET action_id = " & intActionId & " WHERE [id] = " & Id.ToString, 60, "", Nothing)

            ' Update memory object
            m_intActionId = intActionId
            ' Without this, ActionBackup and the other views would keep describing the previous
            ' action id.
            ClearActionCache()

        End Set
    End Property

#End Region

#Region " ActionProperties "

    ''' <summary>
    ''' Lazy like the other views, but its constructor also receives Me. Its setter works like the
    ''' Action setter but drops only m_objActionProperties, leaving the other typed caches as they
    ''' were.
    ''' </summary>
    Public Property ActionProperties() As MaintenanceRuleActionProperties
        Get

            ' Read action if needed
            If m_objActionProperties Is Nothing Then _
                m_objActionProperties = New MaintenanceRuleActionProperties(Server, Me, m_intActionId)
            Return m_objActionProperties

        End Get
        Set(ByVal Value As MaintenanceRuleActionProperties)

            ' Validate security
            Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, True)

            ' Update
            Dim intActionId As Integer = Value.Update
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_RULES SET action_id = " & intActionId & " WHERE [id] = " & Id.ToString, 60, "", Nothing)

            ' Update memory object
            m_intActionId = intActionId
            ' Forces the next ActionProperties read to rebuild from the new action id.
            m_objActionProperties = Nothing

        End Set
    End Property

#End Region

#Region " ActionBackup "

    ''' <summary>
    ''' Built on first access from the current action id and reused until ClearActionCache or the
    ''' Action setter drops it; the typed views below follow the same pattern.
    ''' </summary>
    Public ReadOnly Property ActionBackup() As MaintenanceRuleActionBackup
        Get

            ' Read action if needed
            If m_objActionBackup Is Nothing Then _
                m_objActionBackup = New MaintenanceRuleActionBackup(Server, m_intActionId)
            Return m_objActionBackup

        End Get
    End Property

#End Region

#Region " ActionReindex "

    ''' <summary>
    ''' Read by Description and the attach methods when StrParam1 is REINDEX.
    ''' </summary>
    Public ReadOnly Property ActionReindex() As MaintenanceRuleActionReindex
        Get

            ' Read action if needed
            If m_objActionReindex Is Nothing Then _
                m_objActionReindex = New MaintenanceRuleActionReindex(Server, m_intActionId)
            Return m_objActionReindex

        End Get
    End Property

#End Region

#Region " ActionShrink "

    ''' <summary>
    ''' Read by Description and the attach methods when StrParam1 is SHRINK.
    ''' </summary>
    Public ReadOnly Property ActionShrink() As MaintenanceRuleActionShrink
        Get

            ' Read action if needed
            If m_objActionShrink Is Nothing Then _
                m_objActionShrink = New MaintenanceRuleActionShrink(Server, m_intActionId)
            Return m_objActionShrink

        End Get
    End Property

#End Region

#Region " ActionStatistics "

    ''' <summary>
    ''' Read by the attach methods when StrParam1 is STATISTICS; Description does not use it.
    ''' </summary>
    Public ReadOnly Property ActionStatistics() As MaintenanceRuleActionStatistics
        Get

            ' Read action if needed
            If m_objActionStatistics Is Nothing Then _
                m_objActionStatistics = New MaintenanceRuleActionStatistics(Server, m_intActionId)
            Return m_objActionStatistics

        End Get
    End Property

#End Region

#Region " ActionIntegrity "

    ''' <summary>
    ''' Read by Description and the attach methods when StrParam1 is INTEGRITY.
    ''' </summary>
    Public ReadOnly Property ActionIntegrity() As MaintenanceRuleActionIntegrity
        Get

            ' Read action if needed
            If m_objActionIntegrity Is Nothing Then _
                m_objActionIntegrity = New MaintenanceRuleActionIntegrity(Server, m_intActionId)
            Return m_objActionIntegrity

        End Get
    End Property

#End Region

#Region " ActionUser "

    ''' <summary>
    ''' Read for UserDefined rules by Description and the attach methods.
    ''' </summary>
    Public ReadOnly Property ActionUser() As MaintenanceRuleActionUser
        Get

            ' Read action if needed
            If m_objActionUser Is Nothing Then _
                m_objActionUser = New MaintenanceRuleActionUser(Server, m_intActionId)
            Return m_objActionUser

        End Get
    End Property

#End Region

#Region " ClearActionCache "

    ''' <summary>
    ''' Drops only the typed action views; the cached schedule and paths are kept.
    ''' </summary>
    Public Sub ClearActionCache()

        ' Release memory object references
        m_objActionProperties = Nothing
        m_objActionBackup = Nothing
        m_objActionReindex = Nothing
        m_objActionShrink = Nothing
        m_objActionStatistics = Nothing
        m_objActionIntegrity = Nothing
        m_objActionUser = Nothing

    End Sub

#End Region

#Region " Paths "

    ''' <summary>
    ''' Loaded for this rule's Id on first access and kept for the object's lifetime; Description
    ''' and the attach methods' path backup SQL read it.
    ''' </summary>
    Public ReadOnly Property Paths() As RulePathCollection
        Get

            ' Read paths if needed
            If m_colPaths Is Nothing Then _
                m_colPaths = New RulePathCollection(Server, Id)
            Return m_colPaths

        End Get
    End Property

#End Region

#Region " DetachJob "

    ''' <summary>
    ''' Attach and detach need the MaintenanceController privilege, while repository writes need
    ''' MaintenanceAdministrator.
    ''' </summary>
    Public Sub DetachJob(ByVal strDatabaseName As String)

        ' Validate security
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceController, True)

        ' Decide on job type
        Select Case Category

            ' Property rules never create agent jobs, since AttachPropertyRule applies the
            ' settings directly, so there is nothing to detach.
            Case RuleCategoryEnum.Properties

                ' Do nothing

            Case Else

                ' Detach from both to avoid duplicates
                DetachSequentialJob(strDatabaseName)
                ' Both layouts are cleared because SequentialRule may have changed since the job
                ' was attached; each detach does nothing when its job is absent.
                DetachParallelJob(strDatabaseName)

        End Select

    End Sub

#End Region

#Region " AttachJob "

    Public Sub AttachJob(ByVal strDatabaseName As String)

        ' Validate security
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceController, True)

        ' Make sure we do have the required license
        If Server.SQLManage.IsSQLManageServer = False Then
            ' The activation check runs only when the server is not the manage server itself; an
            ' invalid activation throws with its message before any job is touched.
            If Not Server.SQLManage.Activation.Valid Then _
                Throw New Exception("Activation error: " & Server.SQLManage.Activation.Message)
        End If

        ' Decide on job type
        Select Case Category

            ' Property rules run their SQL against the database at once through AttachPropertyRule
            ' instead of creating a job.
            Case RuleCategoryEnum.Properties
                AttachPropertyRule(strDatabaseName)

            Case Else
                ' Each attach helper first removes the other layout, so the database ends up in
                ' one job layout for this rule.
                If SequentialRule = True Then
                    AttachSequentialJob(strDatabaseName)
                Else
                    AttachParallelJob(strDatabaseName)
                End If

        End Select

    End Sub

#End Region

#Region " AttachPropertyRule "

    ''' <summary>
    ''' Looks the database up by name in Server.Databases and hands it to the properties action's
    ''' ActionSQL; the privilege check repeats the one in AttachJob.
    ''' </summary>
    Private Sub AttachPropertyRule(ByVal strDatabaseName As String)
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceController, True)
        With ActionProperties
            .ActionSQL(Server.Databases.Item(strDatabaseName))
        End With
    End Sub

#End Region

#Region " AttachParallelJob "

    ''' <summary>
    ''' Gives this database its own job for the rule: one step running the action, optional handler
    ''' steps and one named schedule. The job is created or reused by name, and steps with other
    ''' names are deleted.
    ''' </summary>
    Private Sub AttachParallelJob(ByVal strDatabaseName As String)

        ' Validate security
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceController, True)

        ' Detach sequential job (if exists)
        DetachSequentialJob(strDatabaseName)

        ' Build parallel job name
        Dim strJobName As String = ""
        ' Example: with NameForFiles SRV1, database ' Sales ', a UserDefined rule and suffix
        ' 'Nightly Full', the name is EZMENT_SRV1_Sales_USR_Nightly_Full. DetachParallelJob builds
        ' the name the same way and must stay in step with this.
        strJobName = "EZMENT_" & Server.NameForFiles & "_" & _
            Trim(strDatabaseName) & "_"
        If Category = RuleCategoryEnum.UserDefined Then strJobName &= "USR_"
        strJobName &= Trim(RuleSuffix).Replace(" ", "_")

        ' Build backup command
        Dim strCommand As String = ""
        ' Properties rules never reach here; an Optimization rule whose StrParam1 matches none of
        ' the four kinds leaves the command empty.
        Select Case Category
            Case RuleCategoryEnum.Backup
                ' The rule's extra path backups are appended after the action SQL on a new line,
                ' in each category.
                strCommand = ActionBackup.ActionSQL(strDatabaseName) & vbNewLine & Paths.BackupPathSQL(strDatabaseName)

            Case RuleCategoryEnum.Optimization
                Select Case Action.StrParam1
                    Case "REINDEX"
                        strCommand = ActionReindex.ActionSQL(strDatabaseName) & vbNewLine & Paths.BackupPathSQL(strDatabaseName)
                    Case "SHRINK"
                        strCommand = ActionShrink.ActionSQL(strDatabaseName) & vbNewLine & Paths.BackupPathSQL(strDatabaseName)
                    Case "STATISTICS"
                        strCommand = ActionStatistics.ActionSQL(strDatabaseName) & vbNewLine & Paths.BackupPathSQL(strDatabaseName)
                    Case "INTEGRITY"
                        strCommand = ActionIntegrity.ActionSQL(strDatabaseName) & vbNewLine & Paths.BackupPathSQL(strDatabaseName)
                End Select

            Case RuleCategoryEnum.UserDefined
                strCommand = ActionUser.ActionSQL(strDatabaseName) & vbNewLine & Paths.BackupPathSQL(strDatabaseName)

        End Select

        ' Work with job object
        Dim objJob As SqlJob = Nothing
        ' The job is fetched by name after AddJobSecure, so both branches end with the same
        ' lookup.
        If Not Server.Agent.IsJobExists(strJobName) Then

            ' Add job and get a reference
            Server.Agent.SqlJobs.AddJobSecure( _
                strJobName, _
                True, _
                "AlneTro SQL. " & Description, _
                c_strJobCategoryDefault, _
                "", _
                1 _
            )
            objJob = Server.Agent.SqlJobs.Job(strJobName)

        Else

            ' Get a reference to a job
            objJob = Server.Agent.SqlJobs.Job(strJobName)

        End If

        ' Employ on success and fail steps where needed
        Dim intSuccessStepId As Integer = 0
        Dim intFailStepId As Integer = 0
        ' The handler steps are created before the database step so their ids are known. Those ids
        ' are then passed as GoToStep targets when the database step is added or updated.
        If Not SuccessCommand = "" Then

            ' Create/update on success step
            Dim objStep As SqlJobStep = objJob.Steps.Step("[EZMENT_OnSuccess] " & Name)
            ' The success handler quits the job reporting success on both of its own outcomes, so
            ' a failing handler does not turn a successful run into a failed one.
            If objStep Is Nothing Then
                objJob.Steps.AddStepSecure( _
                    "[EZMENT_OnSuccess] " & Name, _
                    SuccessType, _
                    SuccessCommand, _
                    SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, _
                    0, _
                    SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, _
                    0, _
                    SuccessDatabase, _
                    "", _
                    0, 0, 0 _
                )
            Else
                ' UpdateJobStepSecure takes the database before the command and the target ids
                ' before the actions, an order different from AddStepSecure.
                objStep.UpdateJobStepSecure( _
                    "[EZMENT_OnSuccess] " & Name, _
                    SuccessType, _
                    SuccessDatabase, _
                    SuccessCommand, _
                    0, _
                    SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, _
                    0, _
                    SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, _
                    0, _
                    0 _
                )
            End If
            ' Read back by name so the id is known whether the step was just added or already
            ' existed.
            intSuccessStepId = objJob.Steps.Step("[EZMENT_OnSuccess] " & Name).Id

        End If
        ' The failure handler quits reporting failure on both outcomes, so the job still ends as
        ' failed after it runs.
        If Not FailCommand = "" Then

            ' Create/update on fail step
            Dim objStep As SqlJobStep = objJob.Steps.Step("[EZMENT_OnFail] " & Name)
            If objStep Is Nothing Then
                objJob.Steps.AddStepSecure( _
                    "[EZMENT_OnFail] " & Name, _
                    FailType, _
                    FailCommand, _
                    SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, _
                    0, _
                    SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, _
                    0, _
                    FailDatabase, _
                    "", _
                    0, 0, 0 _
                )
            Else
                objStep.UpdateJobStepSecure( _
                    "[EZMENT_OnFail] " & Name, _
                    FailType, _
                    FailDatabase, _
                    FailCommand, _
                    0, _
                    SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, _
                    0, _
                    SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, _
                    0, _
                    0 _
                )
            End If
            ' This id becomes the GoToStep target for the database step's failure action.
            intFailStepId = objJob.Steps.Step("[EZMENT_OnFail] " & Name).Id

        End If

        ' Decide on action for check step
        Dim OnSuccessAction As SqlJobStep.OnStepActionEnum = SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess
        Dim OnFailAction As SqlJobStep.OnStepActionEnum = SqlJobStep.OnStepActionEnum.QuitJobReportingFailure
        ' GoToStep is used only when a handler step exists. With id 0 the step quits with the
        ' plain success or failure result instead.
        If intSuccessStepId > 0 Then OnSuccessAction = SqlJobStep.OnStepActionEnum.GoToStep
        If intFailStepId > 0 Then OnFailAction = SqlJobStep.OnStepActionEnum.GoToStep

        ' Read backup step from job
        Dim objStep2DB As SqlJobStep = objJob.Steps.Step("[" & strDatabaseName & "] " & Name)
        ' The step name pairs the untrimmed database name with the rule Name; its id is later
        ' passed to UpdateJobSecure as the job's start step.
        If objStep2DB Is Nothing Then

            ' We do not have such step, create new one
            objJob.Steps.AddStepSecure( _
                "[" & strDatabaseName & "] " & Name, _
                SqlJobStep.StepSubSystemEnum.TSQL, _
                strCommand, _
                OnSuccessAction, _
                intSuccessStepId, _
                OnFailAction, _
                intFailStepId, _
                strDatabaseName, _
                "", _
                0, 0, 0 _
            )

            ' Update object
            objStep2DB = objJob.Steps.Step("[" & strDatabaseName & "] " & Name)

        Else

            ' Update step command
            objStep2DB.UpdateJobStepSecure( _
                "[" & strDatabaseName & "] " & Name, _
                SqlJobStep.StepSubSystemEnum.TSQL, _
                strDatabaseName, _
                strCommand, _
                intSuccessStepId, _
                OnSuccessAction, _
                intFailStepId, _
                OnFailAction, _
                0, _
                0 _
            )

        End If

        ' Remove bad steps
        For Each objStep As SqlJobStep In objJob.Steps
            ' Keeps only the database step and the two handler names. A handler step left from an
            ' earlier attach survives here even when its command is now empty, but the database
            ' step then no longer routes to it.
            Select Case objStep.Name

                Case "[" & strDatabaseName & "] " & Name
                    ' Skip

                Case "[EZMENT_OnFail] " & Name
                    ' Skip

                Case "[EZMENT_OnSuccess] " & Name
                    ' Skip

                Case Else
                    ' Any other step, including one added by another rule whose job name resolves
                    ' to the same value, is removed.
                    objStep.DeleteSecure()

            End Select
        Next

        ' Update job
        objJob.UpdateJobSecure( _
            strJobName, _
            True, _
            "AlneTro SQL. " & Description, _
            objStep2DB.Id, _
            c_strJobCategoryDefault _
        )

        ' Work with schedule
        Dim objSchedule As SqlJobSchedule = objJob.Schedules.Schedule("[EZMENT_Schedule] " & Name)
        ' If the named schedule is missing, every existing schedule is deleted and a fresh one is
        ' added from Schedule; otherwise the others are deleted and the named one is updated, so
        ' the job keeps one schedule.
        If objSchedule Is Nothing Then

            ' Clean all schedules
            For Each objTempSchedule As SqlJobSchedule In objJob.Schedules
                objTempSchedule.DeleteSecure()
            Next

            ' Now add a new one
            objJob.Schedules.AddScheduleSecure( _
                "[EZMENT_Schedule] " & Name, _
                True, _
                Schedule.FreqType, _
                Schedule.FreqInterval, _
                Schedule.FreqSubdayType, _
                Schedule.FreqSubdayInterval, _
                Schedule.FreqRelativeInterval, _
                Schedule.FreqRecurrenceFactor, _
                Schedule.ActiveStartDate, _
                Schedule.ActiveEndDate, _
                Schedule.ActiveStartTime, _
                Schedule.ActiveEndTime _
            )

        Else

            ' Detach any other schedule
            For Each objTempSchedule As SqlJobSchedule In objJob.Schedules
                If Not objTempSchedule.Name = "[EZMENT_Schedule] " & Name Then _
                    objTempSchedule.DeleteSecure()
            Next

            ' Update schedule
            objSchedule.UpdateScheduleSecure( _
                "[EZMENT_Schedule] " & Name, _
                True, _
                Schedule.FreqType, _
                Schedule.FreqSubdayType, _
                Schedule.FreqSubdayInterval, _
                Schedule.FreqInterval, _
                Schedule.FreqRecurrenceFactor, _
                Schedule.FreqRelativeInterval, _
                Schedule.ActiveEndDate, _
                Schedule.ActiveEndTime, _
                Schedule.ActiveStartDate, _
                Schedule.ActiveStartTime _
            )

        End If

    End Sub

#End Region

#Region " DetachParallelJob "

    ''' <summary>
    ''' Removes the whole per-database job; the name is rebuilt exactly as in AttachParallelJob, so
    ''' a change to either name format must be mirrored in the other.
    ''' </summary>
    Private Sub DetachParallelJob(ByVal strDatabaseName As String)

        ' Validate security
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceController, True)

        ' Detach
        Dim strJobName As String = ""
        strJobName = "EZMENT_" & Server.NameForFiles & "_" & _
            Trim(strDatabaseName) & "_"
        If Category = RuleCategoryEnum.UserDefined Then strJobName &= "USR_"
        strJobName &= Trim(RuleSuffix).Replace(" ", "_")
        ' Nothing happens when no job has that name.
        If Server.Agent.IsJobExists(strJobName) Then
            Server.Agent.SqlJobs.Job(strJobName).DeleteSecure()
        End If

    End Sub

#End Region

#Region " AttachSequentialJob "

    ''' <summary>
    ''' One job per rule is shared by all attached databases: each gets its own step, alongside
    ''' shared handler steps, a monitor step that decides the job result, and one named schedule.
    ''' Steps for other databases are left in place.
    ''' </summary>
    Private Sub AttachSequentialJob(ByVal strDatabaseName As String)

        ' Validate security
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceController, True)

        ' Detach parallel job (if exists)
        DetachParallelJob(strDatabaseName)

        ' Create general job reference if needed
        If Not Server.Agent.IsJobExists("EZMENT_" & Server.NameForFiles & ": " & Name) Then
            ' A job under the older bracketed name is renamed to the colon form instead of
            ' creating a second job for the rule.
            If Server.Agent.IsJobExists("[EZMENT_" & Server.NameForFiles & "] " & Name) Then
                ' Rename job with the old name
                Server.Agent.SqlJobs.Job("[EZMENT_" & Server.NameForFiles & "] " & Name).Name = "EZMENT_" & Server.NameForFiles & ": " & Name
            Else
                ' Job does not exist
                Server.Agent.SqlJobs.AddJobSecure( _
                    "EZMENT_" & Server.NameForFiles & ": " & Name, _
                    True, _
                    "AlneTro SQL. " & Description, _
                    c_strJobCategoryDefault, _
                    "", _
                    1 _
                )
            End If
        End If
        ' Fetched by the colon name, which exists after the block above in each case.
        Dim objJob As SqlJob = Server.Agent.SqlJobs.Job("EZMENT_" & Server.NameForFiles & ": " & Name)

        ' Build backup command
        Dim strCommand As String = ""
        ' Same command building as the parallel path: action SQL, then the rule's path backup SQL.
        Select Case Category
            Case RuleCategoryEnum.Backup
                strCommand = ActionBackup.ActionSQL(strDatabaseName) & vbNewLine & Paths.BackupPathSQL(strDatabaseName)

            Case RuleCategoryEnum.Optimization
                Select Case Action.StrParam1
                    Case "REINDEX"
                        strCommand = ActionReindex.ActionSQL(strDatabaseName) & vbNewLine & Paths.BackupPathSQL(strDatabaseName)
                    Case "SHRINK"
                        strCommand = ActionShrink.ActionSQL(strDatabaseName) & vbNewLine & Paths.BackupPathSQL(strDatabaseName)
                    Case "STATISTICS"
                        strCommand = ActionStatistics.ActionSQL(strDatabaseName) & vbNewLine & Paths.BackupPathSQL(strDatabaseName)
                    Case "INTEGRITY"
                        strCommand = ActionIntegrity.ActionSQL(strDatabaseName) & vbNewLine & Paths.BackupPathSQL(strDatabaseName)
                End Select

            Case RuleCategoryEnum.UserDefined
                strCommand = ActionUser.ActionSQL(strDatabaseName) & vbNewLine & Paths.BackupPathSQL(strDatabaseName)

        End Select

        ' Read backup step from job
        Dim objStep2DB As SqlJobStep = objJob.Steps.Step("[" & strDatabaseName & "] " & Name)
        ' The database step gets GoToNextStep for both outcomes and no target ids. Routing to the handler
        ' steps is done only by the monitor step.
        If objStep2DB Is Nothing Then

            ' We do not have such step, create new one
            objJob.Steps.AddStepSecure( _
                "[" & strDatabaseName & "] " & Name, _
                SqlJobStep.StepSubSystemEnum.TSQL, _
                strCommand, _
                SqlJobStep.OnStepActionEnum.GoToNextStep, _
                0, _
                SqlJobStep.OnStepActionEnum.GoToNextStep, _
                0, _
                strDatabaseName, _
                "", _
                0, 0, 1 _
            )

        Else

            ' Update step command
            objStep2DB.UpdateJobStepSecure( _
                "[" & strDatabaseName & "] " & Name, _
                SqlJobStep.StepSubSystemEnum.TSQL, _
                strDatabaseName, _
                strCommand, _
                0, _
                SqlJobStep.OnStepActionEnum.GoToNextStep, _
                0, _
                SqlJobStep.OnStepActionEnum.GoToNextStep, _
                0, _
                0 _
            )

        End If

        ' Employ on success and fail steps where needed
        Dim intSuccessStepId As Integer = 0
        Dim intFailStepId As Integer = 0
        ' The handler steps are shared by all databases in the job. When the command is empty, a
        ' leftover step is deleted and the monitor falls back to QuitJobReportingSuccess or
        ' QuitJobReportingFailure.
        Dim objStep As SqlJobStep = objJob.Steps.Step("[EZMENT_OnSuccess] " & Name)
        ' Unlike the parallel path, an empty command here deletes the existing handler step.
        If Not SuccessCommand = "" Then

            ' Create/update on success step
            If objStep Is Nothing Then
                objJob.Steps.AddStepSecure( _
                    "[EZMENT_OnSuccess] " & Name, _
                    SuccessType, _
                    SuccessCommand, _
                    SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, _
                    0, _
                    SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, _
                    0, _
                    SuccessDatabase, _
                    "", _
                    0, 0, 0 _
                )
            Else
                objStep.UpdateJobStepSecure( _
                    "[EZMENT_OnSuccess] " & Name, _
                    SuccessType, _
                    SuccessDatabase, _
                    SuccessCommand, _
                    0, _
                    SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, _
                    0, _
                    SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, _
                    0, _
                    0 _
                )
            End If
            ' The id feeds the monitor step's success routing.
            intSuccessStepId = objJob.Steps.Step("[EZMENT_OnSuccess] " & Name).Id

        Else

            ' Remove if exists
            If Not objStep Is Nothing Then objStep.DeleteSecure()
            intSuccessStepId = 0
        End If
        ' The same variable is reused for the failure handler lookup.
        objStep = objJob.Steps.Step("[EZMENT_OnFail] " & Name)
        If Not FailCommand = "" Then
            If objStep Is Nothing Then
                objJob.Steps.AddStepSecure( _
                    "[EZMENT_OnFail] " & Name, _
                    FailType, _
                    FailCommand, _
                    SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, _
                    0, _
                    SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, _
                    0, _
                    FailDatabase, _
                    "", _
                    0, 0, 0 _
                )
            Else
                objStep.UpdateJobStepSecure( _
                    "[EZMENT_OnFail] " & Name, _
                    FailType, _
                    FailDatabase, _
                    FailCommand, _
                    0, _
                    SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, _
                    0, _
                    SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, _
                    0, _
                    0 _
                )
            End If
            ' The id feeds the monitor step's failure routing.
            intFailStepId = objJob.Steps.Step("[EZMENT_OnFail] " & Name).Id

        Else

            ' Remove if exists
            If Not objStep Is Nothing Then objStep.DeleteSecure()
            intFailStepId = 0
        End If

        ' Decide on actions
        Dim OnSuccessAction As SqlJobStep.OnStepActionEnum = SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess
        Dim OnFailAction As SqlJobStep.OnStepActionEnum = SqlJobStep.OnStepActionEnum.QuitJobReportingFailure
        ' The routing is applied to the monitor step, not to the database steps, which go to the
        ' next step on both outcomes.
        If intSuccessStepId > 0 Then OnSuccessAction = SqlJobStep.OnStepActionEnum.GoToStep
        If intFailStepId > 0 Then OnFailAction = SqlJobStep.OnStepActionEnum.GoToStep

        ' Monitor step
        Dim objStepMonitor As SqlJobStep = objJob.Steps.Step("[EZMENT_MonitorStep] " & Name)
        ' The monitor runs the command from Server.GetMultiStepJobMonitorCommand in master and is
        ' created or refreshed on each attach, so it carries the current handler ids and actions.
        If objStepMonitor Is Nothing Then
            objJob.Steps.AddStepSecure( _
                "[EZMENT_MonitorStep] " & Name, _
                SqlJobStep.StepSubSystemEnum.TSQL, _
                Server.GetMultiStepJobMonitorCommand, _
                OnSuccessAction, _
                intSuccessStepId, _
                OnFailAction, _
                intFailStepId, _
                "master", _
                "", _
                0, 0, 0 _
            )
        Else
            objJob.Steps.Step( _
                "[EZMENT_MonitorStep] " & Name _
            ).UpdateJobStepSecure( _
                "[EZMENT_MonitorStep] " & Name, _
                SqlJobStep.StepSubSystemEnum.TSQL, _
                "master", _
                Server.GetMultiStepJobMonitorCommand, _
                intSuccessStepId, _
                OnSuccessAction, _
                intFailStepId, _
                OnFailAction, _
                0, _
                0 _
            )
        End If

        ' Work with schedule
        Dim objSchedule As SqlJobSchedule = objJob.Schedules.Schedule("[EZMENT_Schedule] " & Name)
        ' Same single-schedule handling as the parallel path, keyed on the rule Name.
        If objSchedule Is Nothing Then

            ' Clean all schedules
            For Each objTempSchedule As SqlJobSchedule In objJob.Schedules
                objTempSchedule.DeleteSecure()
            Next

            ' Now add a new one
            objJob.Schedules.AddScheduleSecure( _
                "[EZMENT_Schedule] " & Name, _
                True, _
                Schedule.FreqType, _
                Schedule.FreqInterval, _
                Schedule.FreqSubdayType, _
                Schedule.FreqSubdayInterval, _
                Schedule.FreqRelativeInterval, _
                Schedule.FreqRecurrenceFactor, _
                Schedule.ActiveStartDate, _
                Schedule.ActiveEndDate, _
                Schedule.ActiveStartTime, _
                Schedule.ActiveEndTime _
            )

        Else

            ' Detach any other schedule
            For Each objTempSchedule As SqlJobSchedule In objJob.Schedules
                If Not objTempSchedule.Name = "[EZMENT_Schedule] " & Name Then _
                    objTempSchedule.DeleteSecure()
            Next

            ' Update schedule
            objSchedule.UpdateScheduleSecure( _
                "[EZMENT_Schedule] " & Name, _
                True, _
                Schedule.FreqType, _
                Schedule.FreqSubdayType, _
                Schedule.FreqSubdayInterval, _
                Schedule.FreqInterval, _
                Schedule.FreqRecurrenceFactor, _
                Schedule.FreqRelativeInterval, _
                Schedule.ActiveEndDate, _
                Schedule.ActiveEndTime, _
                Schedule.ActiveStartDate, _
                Schedule.ActiveStartTime _
            )

        End If

    End Sub

#End Region

#Region " DetachSequentialJob "

    ''' <summary>
    ''' Tries the colon name first and the older bracketed name only if that is absent, so at most
    ''' one job is handled.
    ''' </summary>
    Private Sub DetachSequentialJob(ByVal strDatabaseName As String)

        ' Validate security
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceController, True)

        ' Get a reference
        Dim objJob As SqlJob = Nothing
        If Server.Agent.IsJobExists("EZMENT_" & Server.NameForFiles & ": " & Name) Then

            ' Primary name
            objJob = Server.Agent.SqlJobs.Job("EZMENT_" & Server.NameForFiles & ": " & Name)
            DetachSequentialJobAction(objJob, strDatabaseName)

        ElseIf Server.Agent.IsJobExists("[EZMENT_" & Server.NameForFiles & "] " & Name) Then

            ' Secondary name
            objJob = Server.Agent.SqlJobs.Job("[EZMENT_" & Server.NameForFiles & "] " & Name)
            DetachSequentialJobAction(objJob, strDatabaseName)

        End If

    End Sub

    ''' <summary>
    ''' Removes this database's step, then deletes the job once only the shared handler and monitor
    ''' steps remain. Example: with steps for A and B plus the monitor, detaching A keeps the job
    ''' because B's step is found; detaching B afterwards deletes it.
    ''' </summary>
    Private Sub DetachSequentialJobAction(ByVal objJob As SqlJob, ByVal strDatabaseName As String)

        ' Validate security
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceController, True)

        ' Delete backup step
        If Not objJob Is Nothing Then

            ' Read backup step from job
            Dim objStep As SqlJobStep = objJob.Steps.Step("[" & strDatabaseName & "] " & Name)
            If Not objStep Is Nothing Then objStep.DeleteSecure()

            ' Verify if we have more steps
            Dim bolEmpty As Boolean = True
            ' Any step name other than the three shared ones counts as a database step and keeps
            ' the job.
            For Each tmpStep As SqlJobStep In objJob.Steps
                Select Case tmpStep.Name
                    Case "[EZMENT_OnSuccess] " & Name
                        ' Skip
                    Case "[EZMENT_OnFail] " & Name
                        ' Skip
                    Case "[EZMENT_MonitorStep] " & Name
                        ' Skip
                    Case Else
                        bolEmpty = False
                        ' One remaining database step is enough, so the scan stops at the first.
                        Exit For
                End Select
            Next

            ' Delete job if needed
            If bolEmpty Then objJob.DeleteSecure()

        End If

    End Sub

#End Region

#Region " Delete "

    ''' <summary>
    ''' Removes only repository rows and needs MaintenanceAdministrator rather than the Controller
    ''' privilege; agent jobs built from this rule stay until DetachJob is called for each database.
    ''' </summary>
    Public Sub Delete()

        ' Validate security
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, True)

        ' Get script and execute
        Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("DELETE sqlmanage..ET_SCHEDULE WHERE [id] = " & ScheduleId.ToString, 60, "", Nothing)
        Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("DELETE sqlmanage..ET_PATHS WHERE [rule_id] = " & Id.ToString, 60, "", Nothing)
        ' Property rules keep their action in ET_ACTION_PROP, the other categories in ET_ACTION.
        If Category = RuleCategoryEnum.Properties Then
            ' The action row is found through the rule row's action_id, so this must run before
            ' the rule row is deleted.
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("DELETE sqlmanage..ET_ACTION_PROP WHERE [id] = (SELECT TOP 1 [action_id] FROM sqlmanage..ET_RULES WHERE [id] = " & Id.ToString & ")", 60, "", Nothing)
        Else
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("DELETE sqlmanage..ET_ACTION WHERE [id] = (SELECT TOP 1 [action_id] FROM sqlmanage..ET_RULES WHERE [id] = " & Id.ToString & ")", 60, "", Nothing)
        End If
        ' The rule row goes last because the action deletes above look up action_id from it.
        Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("DELETE sqlmanage..ET_RULES WHERE [id] = " & Id.ToString, 60, "", Nothing)

    End Sub

#End Region

#Region " RuleCategoryEnum "

    ''' <summary>
    ''' Properties rules are applied directly to a database; the other three categories become agent
    ''' jobs.
    ''' </summary>
    Public Enum RuleCategoryEnum
        Properties = 0
        Backup = 1
        Optimization = 2
        UserDefined = 3
    End Enum

#End Region

End Class

#End Region
