' Runs one batch action over the selected tree items (databases, servers or server groups). For
' each item it replaces maintenance rule attachments and notification alert settings, using either
' built-in defaults or a named suite or rule. StartExecution expands each selection into server
' and database names, then calls the server-notification, database-maintenance and
' database-notification routines; the maintenance routine attaches each rule through AttachRule.
' The options are fixed by the constructor and read only through gating properties, so a
' switched-off parent option hides its dependent values. Work is reported as Start/Finish step
' pairs, and most failures are caught per step so the rest of the batch still runs.
#Region " Imports "

Imports BelvoNor.Engine.Pro
Imports System.Windows.Forms

#End Region

''' <summary>
''' Batch action form. It overrides StartExecution as its work routine and reports progress through
''' Start/Finish step calls, wrapped in StartAll/FinishAll for the whole run.
''' </summary>
Public Class frmActionMaintAndNotifAttach
    Inherits BelvoNor.Pro.Console.ezmsActionBase


#Region " Variables and Properties "

#Region " Variables "
    ''' <summary>
    ''' Option values are stored by the constructors and not changed afterwards. Apart from the
    ''' constructors, code reads them only through the properties below, which apply the dependency
    ''' gating. Only the first constructor sets the suite name and the notification fields; after
    ''' the second constructor they keep their defaults (Nothing and False).
    ''' </summary>
    Private m_strMaintenanceApplySuiteName As String
    Private m_bolMaintenanceApplyDefaultProperties As Boolean
    Private m_bolMaintenanceApplyDefaultBackup As Boolean
    Private m_bolMaintenanceApplyDefaultOptimization As Boolean
    Private m_bolMaintenanceApplyDefaultUserDefined As Boolean
    Private m_bolMaintenanceApplyToSystemDatabases As Boolean
    ''' <summary>
    ''' Server notification options. ApplyToServer gates the rule name, email, SNMP and event-log
    ''' values, and the email group is gated again by the email flag.
    ''' </summary>
    Private m_bolNotificationApplyToServer As Boolean
    Private m_strNotificationApplyServerRuleName As String
    Private m_bolNotificationApplyServerEmail As Boolean
    Private m_strNotificationApplyServerEmailGroup As String
    Private m_bolNotificationApplyServerSnmp As Boolean
    Private m_bolNotificationApplyServerEventLog As Boolean
    ''' <summary>
    ''' Database notification options. ApplyToDatabases gates them the same way, and it also gates
    ''' the system-database flag.
    ''' </summary>
    Private m_bolNotificationApplyToDatabases As Boolean
    Private m_strNotificationApplyDatabaseRuleName As String
    Private m_bolNotificationApplyDatabaseEmail As Boolean
    Private m_strNotificationApplyDatabaseEmailGroup As String
    Private m_bolNotificationApplyDatabaseSnmp As Boolean
    Private m_bolNotificationApplyDatabaseEventLog As Boolean
    Private m_bolNotificationApplyToSystemDatabases As Boolean
#End Region

#Region " Properties "
    ''' <summary>
    ''' True when at least one of the four category flags is set. It decides whether database
    ''' maintenance runs at all and whether a server selection walks its databases. The
    ''' system-database flag does not count here. After the first constructor all four flags share
    ''' one value, so this is just that value.
    ''' </summary>
    Private ReadOnly Property MaintenanceApply() As Boolean
        Get
            Return m_bolMaintenanceApplyDefaultProperties Or m_bolMaintenanceApplyDefaultBackup Or m_bolMaintenanceApplyDefaultOptimization Or m_bolMaintenanceApplyDefaultUserDefined
        End Get
    End Property
    ''' <summary>
    ''' The suite name is blanked when no category is selected. After the second constructor the
    ''' field is Nothing, and VB string comparison treats Nothing as equal to "", so the maintenance
    ''' routine takes the default-rule path.
    ''' </summary>
    Private ReadOnly Property MaintenanceApplySuiteName() As String
        Get
            If Me.MaintenanceApply Then
                Return m_strMaintenanceApplySuiteName
            Else
                Return ""
            End If
        End Get
    End Property
    Private ReadOnly Property MaintenanceApplyDefaultProperties() As Boolean
        Get
            Return m_bolMaintenanceApplyDefaultProperties
        End Get
    End Property
    Private ReadOnly Property MaintenanceApplyDefaultBackup() As Boolean
        Get
            Return m_bolMaintenanceApplyDefaultBackup
        End Get
    End Property
    Private ReadOnly Property MaintenanceApplyDefaultOptimization() As Boolean
        Get
            Return m_bolMaintenanceApplyDefaultOptimization
        End Get
    End Property
    Private ReadOnly Property MaintenanceApplyDefaultUserDefined() As Boolean
        Get
            Return m_bolMaintenanceApplyDefaultUserDefined
        End Get
    End Property
    ''' <summary>
    ''' Gated by MaintenanceApply, so a stored True has no effect when no category is selected.
    ''' </summary>
    Private ReadOnly Property MaintenanceApplyToSystemDatabases() As Boolean
        Get
            If Not Me.MaintenanceApply Then
                Return False
            Else
                Return m_bolMaintenanceApplyToSystemDatabases
            End If
        End Get
    End Property

    ''' <summary>
    ''' Master switch for server notifications. CheckAndApplyServerNotifications reports "not
    ''' required" when this is False.
    ''' </summary>
    Private ReadOnly Property NotificationApplyToServer() As Boolean
        Get
            Return m_bolNotificationApplyToServer
        End Get
    End Property
    Private ReadOnly Property NotificationApplyServerRuleName() As String
        Get
            If Not Me.NotificationApplyToServer Then
                Return ""
            Else
                Return m_strNotificationApplyServerRuleName
            End If
        End Get
    End Property
    ''' <summary>
    ''' Email, SNMP and event log each return False while server notifications are off, whatever was
    ''' stored. These values go straight into SetAlertServer on the defaults path.
    ''' </summary>
    Private ReadOnly Property NotificationApplyServerEmail() As Boolean
        Get
            If Not Me.NotificationApplyToServer Then
                Return False
            Else
                Return m_bolNotificationApplyServerEmail
            End If
        End Get
    End Property
    ''' <summary>
    ''' Two-level gate. Example: ApplyToServer False, Email True, group "Ops" gives Email False and
    ''' so a group of "". ApplyToServer True with Email False also gives "". Only when both are True
    ''' is the stored group returned.
    ''' </summary>
    Private ReadOnly Property NotificationApplyServerEmailGroup() As String
        Get
            If Not Me.NotificationApplyServerEmail Then
                Return ""
            Else
                Return m_strNotificationApplyServerEmailGroup
            End If
        End Get

    End Property
    Private ReadOnly Property NotificationApplyServerSnmp() As Boolean
        Get
            If Not Me.NotificationApplyToServer Then
                Return False
            Else
                Return m_bolNotificationApplyServerSnmp
            End If
        End Get
    End Property
    Private ReadOnly Property NotificationApplyServerEventLog() As Boolean
        Get
            If Not Me.NotificationApplyToServer Then
                Return False
            Else
                Return m_bolNotificationApplyServerEventLog
            End If
        End Get
    End Property
    ''' <summary>
    ''' Master switch for database notifications. StartExecution also uses it to decide whether a
    ''' server selection walks its databases.
    ''' </summary>
    Private ReadOnly Property NotificationApplyToDatabases() As Boolean
        Get
            Return m_bolNotificationApplyToDatabases
        End Get
    End Property
    ''' <summary>
    ''' Returns "" when database notifications are off. The caller only reads it after checking the
    ''' switch, so "" never reaches the rule lookup.
    ''' </summary>
    Private ReadOnly Property NotificationApplyDatabaseRuleName() As String
        Get
            If Not Me.NotificationApplyToDatabases Then
                Return ""
            Else
                Return m_strNotificationApplyDatabaseRuleName
            End If
        End Get
    End Property
    Private ReadOnly Property NotificationApplyDatabaseEmail() As Boolean
        Get
            If Not Me.NotificationApplyToDatabases Then
                Return False
            Else
                Return m_bolNotificationApplyDatabaseEmail
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same two-level gate as the server email group: the result is "" unless both ApplyToDatabases
    ''' and database email are True.
    ''' </summary>
    Private ReadOnly Property NotificationApplyDatabaseEmailGroup() As String
        Get
            If Not Me.NotificationApplyDatabaseEmail Then
                Return ""
            Else
                Return m_strNotificationApplyDatabaseEmailGroup
            End If
        End Get
    End Property
    Private ReadOnly Property NotificationApplyDatabaseSnmp() As Boolean
        Get
            If Not Me.NotificationApplyToDatabases Then
                Return False
            Else
                Return m_bolNotificationApplyDatabaseSnmp
            End If
        End Get
    End Property
    Private ReadOnly Property NotificationApplyDatabaseEventLog() As Boolean
        Get
            If Not Me.NotificationApplyToDatabases Then
                Return False
            Else
                Return m_bolNotificationApplyDatabaseEventLog
            End If
        End Get
    End Property
    ''' <summary>
    ''' When this returns False, CheckAndApplyDatabaseNotifications skips databases of the
    ''' SystemDatabase type with a successful "not required" step.
    ''' </summary>
    Private ReadOnly Property NotificationApplyToSystemDatabases() As Boolean
        Get
            If Not Me.NotificationApplyToDatabases Then
                Return False
            Else
                Return m_bolNotificationApplyToSystemDatabases
            End If
        End Get
    End Property
#End Region

#End Region

#Region " Constructor "

    ''' <summary>
    ''' The "Fast Implementation" constructor. One maintenance switch turns all four default
    ''' categories on or off together, and it also takes the suite name and every notification
    ''' option. Values are stored unchanged; the gating happens when they are read.
    ''' </summary>
    Public Sub New(ByVal colSelectedItems As TreeSelectionCollection, ByVal bolMaintenanceApply As Boolean, ByVal strMaintenanceApplySuiteName As String, ByVal bolMaintenanceApplyToSystemDatabases As Boolean, _
    ByVal bolNotificationApplyToServer As Boolean, ByVal strNotificationApplyServerRuleName As String, ByVal bolNotificationApplyServerEmail As Boolean, ByVal strNotificationApplyServerEmailGroup As String, ByVal bolNotificationApplyServerSnmp As Boolean, ByVal bolNotificationApplyServerEventLog As Boolean, _
    ByVal bolNotificationApplyToDatabases As Boolean, ByVal strNotificationApplyDatabaseRuleName As String, ByVal bolNotificationApplyDatabaseEmail As Boolean, ByVal strNotificationApplyDatabaseEmailGroup As String, ByVal bolNotificationApplyDatabaseSnmp As Boolean, ByVal bolNotificationApplyDatabaseEventLog As Boolean, _
    ByVal bolNotificationApplyToSystemDatabases As Boolean)

        ' VB requires MyBase.New to be the first statement, so the selection and the action title
        ' reach the base before the designer controls are built.
        MyBase.New(colSelectedItems, "Fast Implementation", False, False, True)
        InitializeComponent()
        Me.CheckForIllegalCrossThreadCalls = False
        ' All four category flags take the same value, so this path cannot pick, say, backup only;
        ' the second constructor can.
        m_bolMaintenanceApplyDefaultProperties = bolMaintenanceApply
        m_bolMaintenanceApplyDefaultBackup = bolMaintenanceApply
        m_bolMaintenanceApplyDefaultOptimization = bolMaintenanceApply
        m_bolMaintenanceApplyDefaultUserDefined = bolMaintenanceApply
        m_strMaintenanceApplySuiteName = strMaintenanceApplySuiteName
        m_bolMaintenanceApplyToSystemDatabases = bolMaintenanceApplyToSystemDatabases
        m_bolNotificationApplyToServer = bolNotificationApplyToServer
        m_strNotificationApplyServerRuleName = strNotificationApplyServerRuleName
        m_bolNotificationApplyServerEmail = bolNotificationApplyServerEmail
        m_strNotificationApplyServerEmailGroup = strNotificationApplyServerEmailGroup
        m_bolNotificationApplyServerSnmp = bolNotificationApplyServerSnmp
        m_bolNotificationApplyServerEventLog = bolNotificationApplyServerEventLog
        m_bolNotificationApplyToDatabases = bolNotificationApplyToDatabases
        m_strNotificationApplyDatabaseRuleName = strNotificationApplyDatabaseRuleName
        m_bolNotificationApplyDatabaseEmail = bolNotificationApplyDatabaseEmail
        m_strNotificationApplyDatabaseEmailGroup = strNotificationApplyDatabaseEmailGroup
        m_bolNotificationApplyDatabaseSnmp = bolNotificationApplyDatabaseSnmp
        m_bolNotificationApplyDatabaseEventLog = bolNotificationApplyDatabaseEventLog
        m_bolNotificationApplyToSystemDatabases = bolNotificationApplyToSystemDatabases

    End Sub

    ''' <summary>
    ''' The "Maintenance Rules" constructor chooses each maintenance category separately and takes
    ''' no suite and no notification options. The notification switches stay False, so both
    ''' notification routines only log "not required" for every server and database.
    ''' </summary>
    Public Sub New(ByVal colSelectedItems As TreeSelectionCollection, ByVal bolMaintenanceApplyDefaultProperties As Boolean, ByVal bolMaintenanceApplyDefaultBackup As Boolean, ByVal bolMaintenanceApplyDefaultOptimization As Boolean, ByVal bolMaintenanceApplyDefaultUserDefined As Boolean, ByVal bolMaintenanceApplyToSystemDatabases As Boolean)

        MyBase.New(colSelectedItems, "Maintenance Rules", False, False, True)
        InitializeComponent()
        Me.CheckForIllegalCrossThreadCalls = False

        m_bolMaintenanceApplyDefaultProperties = bolMaintenanceApplyDefaultProperties
        m_bolMaintenanceApplyDefaultBackup = bolMaintenanceApplyDefaultBackup
        m_bolMaintenanceApplyDefaultOptimization = bolMaintenanceApplyDefaultOptimization
        m_bolMaintenanceApplyDefaultUserDefined = bolMaintenanceApplyDefaultUserDefined
        m_bolMaintenanceApplyToSystemDatabases = bolMaintenanceApplyToSystemDatabases
    End Sub

#End Region

    ''' <summary>
    ''' Walks SelectedItems in order. A database selection gets maintenance, then notifications. A
    ''' server selection gets server notifications, then the two database routines for each of its
    ''' databases. A group selection does the same for every server node in the group. The Check
    ''' routines catch their own errors, so the catches here mostly cover lookups and enumeration.
    ''' </summary>
    Protected Overrides Sub StartExecution()
        Try
            ' StartAll opens the batch, and the Finally makes sure FinishAll always pairs with it,
            ' even when an exception ends the loop early.
            StartAll()
            For Each objselectedItem As BelvoNor.Pro.Console.TreeSelection In SelectedItems
                Select Case objselectedItem.SelectionType
                    Case TreeSelection.TreeSelectionTypeEnum.Database
                        CheckAndApplyDatabaseMaintenance(objselectedItem.ServerName, objselectedItem.DatabaseName)
                        CheckAndApplyDatabaseNotifications(objselectedItem.ServerName, objselectedItem.DatabaseName)
                    Case TreeSelection.TreeSelectionTypeEnum.Server
                        Me.CheckAndApplyServerNotifications(objselectedItem.ServerName)
                        ' Skips walking the databases when neither maintenance nor database
                        ' notification is wanted. Group selections have no such guard, so each of
                        ' their databases still logs "not required" step pairs.
                        If Me.MaintenanceApply Or Me.NotificationApplyToDatabases Then
                            Try
                                ' If looking up the server or walking its databases throws, the
                                ' rest of that server's databases are skipped. The catch reports
                                ' the failure as its own step (Start, then a failed Finish), logs
                                ' the exception, and moves on to the next selection.
                                For Each objDb As Database In EnterpriseModule.Servers(objselectedItem.ServerName).Databases.Values
                                    CheckAndApplyDatabaseMaintenance(objselectedItem.ServerName, objDb.Name)
                                    CheckAndApplyDatabaseNotifications(objselectedItem.ServerName, objDb.Name)
                                Next
                            Catch ex As Exception
                                Me.Start("Reading databases of server '" & objselectedItem.ServerName & "'")
                                Me.Finish(False, ex.Message)
                                EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)
                            End Try
                        End If
                    Case TreeSelection.TreeSelectionTypeEnum.Group
                        Try
                            ' The group's servers come from the global tree. Each node's Text is
                            ' used as the server name, both for server notifications and for the
                            ' lookup in Servers.
                            For Each objTreeNode As System.Windows.Forms.TreeNode In EnterpriseModule.GlobalTreeServer(objselectedItem.GroupName)
                                Me.CheckAndApplyServerNotifications(objTreeNode.Text)
                                ' A separate try per server, so one unreadable server does not
                                ' stop the others in the group. The outer catch covers failure to
                                ' read the group's node list itself.
                                Try
                                    For Each objDb As Database In EnterpriseModule.Servers.Item(objTreeNode.Text).Databases.Values
                                        CheckAndApplyDatabaseMaintenance(objTreeNode.Text, objDb.Name)
                                        CheckAndApplyDatabaseNotifications(objTreeNode.Text, objDb.Name)
                                    Next
                                Catch ex As Exception
                                    Me.Start("Reading databases of server '" & objTreeNode.Text & "'")
                                    Me.Finish(False, ex.Message)
                                    EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)
                                End Try
                            Next
                        Catch ex As Exception
                            Me.Start("Reading servers of group '" & objselectedItem.GroupName & "'")
                            Me.Finish(False, ex.Message)
                            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)
                        End Try
                End Select
            Next
        Catch ex As Exception
            ' Reached only for exceptions outside the per-selection handlers. It abandons the
            ' remaining selections and calls Finish without a Start of its own.
            Me.Finish(False, ex.Message)
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        Finally
            Me.FinishAll()
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the selected maintenance categories on one database with the defaults for its type
    ''' and size, or the chosen suite's categories with its rules. Each step reports on its own; a
    ''' failed attach does not stop the following ones.
    ''' </summary>
    Private Sub CheckAndApplyDatabaseMaintenance(ByVal strServerName As String, ByVal strDatabaseName As String)
        ' Any exception not handled by an inner step, such as an unknown server or database name
        ' in the lookup below, fails the step that is currently open and ends maintenance for this
        ' database.
        Try
            ' This check step is always closed before any attach work starts: with the
            ' system-database message, with plain success, or at the bottom with "not required".
            Me.Start("Checking if database maintenance needs to be applied on database '" & strDatabaseName & "' (" & strServerName & ")")
            If Me.MaintenanceApply Then
                Dim objDatabase As Engine.Pro.Database = EnterpriseModule.Servers(strServerName).Databases(strDatabaseName)
                ' System databases are skipped unless the system flag is set. When it is set they
                ' reach the SystemDatabase case below, which acts only on master, msdb, model and
                ' SQLMANAGE.
                If Not Me.MaintenanceApplyToSystemDatabases AndAlso objDatabase.Type = Engine.Base.DatabaseBASE.DatabaseTypeEnum.SystemDatabase Then
                    Me.Finish(True, "Apply database maintenance is not required for system databases")
                    Exit Sub
                Else
                    Me.Finish(True, "")
                End If
                ' A named suite replaces the categories it holds with exactly its rules, as the tree's
                ' Apply Maintenance Suite does.
                If MaintenanceApplySuiteName <> "" AndAlso MaintenanceApplySuiteName <> EnterpriseModule.MAINTENANCE_RULES_DEFAULTS Then
                    ' Suite path. First every distinct category in the suite is detached in full,
                    ' then every suite rule is attached in suite order. Categories the suite does
                    ' not contain are left alone, and the four category flags do not limit which
                    ' categories are replaced. Example: a suite with two Backup rules and one
                    ' Optimization rule gives two detach steps, then three attach steps.
                    Dim colSuiteRules = EnterpriseModule.Servers.SqlManageServer.SQLManage.MaintenanceSuites(MaintenanceApplySuiteName).Rules.Cast(Of MaintenanceSuiteRule)()
                    For Each enuCategory In colSuiteRules.Select(Function(r) r.Category).Distinct()
                        Me.Start("Detaching current " & enuCategory.ToString & " rules from database " & strDatabaseName & " (" & strServerName & ")")
                        ' A failed detach is reported and the loop carries on, so the suite's
                        ' rules are still attached on top of whatever stayed attached.
                        Try
                            objDatabase.RuleAttachment(enuCategory).DetachCategoryRules()
                            Me.Finish(True, "")
                        Catch ex As Exception
                            Me.Finish(False, ex.Message)
                        End Try
                    Next
                    For Each objSuiteRule In colSuiteRules
                        AttachRule(strServerName, objDatabase, objSuiteRule.Category, objSuiteRule.Name)
                    Next
                    ' Leaves before the default logic, so database type, size and recovery
                    ' settings play no part when a suite is used.
                    Exit Sub
                End If
                ' Reads every value the defaults depend on before anything is changed. If one read
                ' fails, the step fails and the method returns with the database's attachments
                ' untouched.
                Me.Start("Collecting information for database " & strDatabaseName & " (" & strServerName & ")")
                Dim enuRecoveryModel As Engine.Base.DatabasePropertiesBASE.RecoveryModelEnum
                Dim enuUpdateability As Engine.Base.DatabasePropertiesBASE.UpdateabilityEnum
                Dim enuUserAccess As Engine.Base.DatabasePropertiesBASE.UserAccessEnum
                Dim lngDatabaseDataSizeMB As Long
                Dim lngDatabaseLogSizeMB As Long
                Dim bolSb1Db As Boolean

                Try
                    enuRecoveryModel = objDatabase.Properties.Recovery
                    enuUpdateability = objDatabase.Properties.Updateability
                    enuUserAccess = objDatabase.Properties.UserAccess
                    lngDatabaseDataSizeMB = objDatabase.DataSize
                    lngDatabaseLogSizeMB = objDatabase.LogSize
                    bolSb1Db = objDatabase.IsSB1Db
                    Me.Finish(True, "")
                Catch ex As Exception
                    Me.Finish(False, ex.Message)
                    Exit Sub
                End Try

                ' Backup, Optimization and UserDefined are each emptied only when their flag is on
                ' and they currently have attachments; the count is read through CollectionBase.
                ' The Properties category is never detached here; its defaults are only attached.
                ' Each detach reports its own failure without stopping the next.
                If Me.MaintenanceApplyDefaultBackup AndAlso CType(objDatabase.RuleAttachment(MaintenanceRule.RuleCategoryEnum.Backup), System.Collections.CollectionBase).Count > 0 Then
                    Me.Start("Detaching current backup rules from database " & strDatabaseName & " (" & strServerName & ")")
                    Try
                        objDatabase.RuleAttachment(MaintenanceRule.RuleCategoryEnum.Backup).DetachCategoryRules()
                        Me.Finish(True, "")
                    Catch ex As Exception
                        Me.Finish(False, ex.Message)
                    End Try
                End If
                If Me.MaintenanceApplyDefaultOptimization AndAlso CType(objDatabase.RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization), System.Collections.CollectionBase).Count > 0 Then
                    Me.Start("Detaching current optimization rules from database " & strDatabaseName & " (" & strServerName & ")")
                    Try
                        objDatabase.RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).DetachCategoryRules()
                        Me.Finish(True, "")
                    Catch ex As Exception
                        Me.Finish(False, ex.Message)
                    End Try
                End If
                If Me.MaintenanceApplyDefaultUserDefined AndAlso CType(objDatabase.RuleAttachment(MaintenanceRule.RuleCategoryEnum.UserDefined), System.Collections.CollectionBase).Count > 0 Then
                    Me.Start("Detaching current user-defined rules from database " & strDatabaseName & " (" & strServerName & ")")
                    Try
                        objDatabase.RuleAttachment(MaintenanceRule.RuleCategoryEnum.UserDefined).DetachCategoryRules()
                        Me.Finish(True, "")
                    Catch ex As Exception
                        Me.Finish(False, ex.Message)
                    End Try
                End If

                ' Defaults are chosen by database type. User databases are then split by data size
                ' into three contiguous bands: below SizeGB(15), from SizeGB(15) up to SizeGB(30),
                ' and SizeGB(30) or more. Each user database therefore falls into exactly one
                ' band.
                Select Case objDatabase.Type
                    Case Engine.Base.DatabaseBASE.DatabaseTypeEnum.UserDatabase
                        If lngDatabaseDataSizeMB < SizeGB(15) Then
                            ' Properties
                            If Me.MaintenanceApplyDefaultProperties Then
                                ' A Properties default is attached only for READ_WRITE, MULTI_USER
                                ' databases in Simple or Full recovery. Any other combination,
                                ' such as Simple but SINGLE_USER, gets no Properties rule at all.
                                If enuRecoveryModel = Engine.Base.DatabasePropertiesBASE.RecoveryModelEnum.Simple And enuUpdateability = Engine.Base.DatabasePropertiesBASE.UpdateabilityEnum.READ_WRITE And enuUserAccess = Engine.Base.DatabasePropertiesBASE.UserAccessEnum.MULTI_USER Then
                                    ' Set default properties based on current configuration
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Properties, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple)
                                ElseIf enuRecoveryModel = Engine.Base.DatabasePropertiesBASE.RecoveryModelEnum.Full And enuUpdateability = Engine.Base.DatabasePropertiesBASE.UpdateabilityEnum.READ_WRITE And enuUserAccess = Engine.Base.DatabasePropertiesBASE.UserAccessEnum.MULTI_USER Then
                                    ' Set default properties based on current configuration
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Properties, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesFull)
                                End If
                            End If
                            'Backup
                            If Me.MaintenanceApplyDefaultBackup Then
                                ' Example: a user database in the smallest band in Full recovery,
                                ' with the backup flag on, gets RuleBackupDataDaily then
                                ' RuleBackupLogDaily. In Simple recovery it gets
                                ' RuleBackupDataDaily then RuleBackupDiffDaily. Any recovery model
                                ' other than Simple takes the log-backup branch.
                                AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataDaily)
                                If enuRecoveryModel = Engine.Base.DatabasePropertiesBASE.RecoveryModelEnum.Simple Then
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDiffDaily)
                                Else
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupLogDaily)
                                End If
                            End If
                            ' optimization
                            If Me.MaintenanceApplyDefaultOptimization Then
                                ' Each AttachRule call stands alone. A rule name missing from the
                                ' catalogue is skipped silently, a failed attach is reported, and
                                ' the next call still runs.
                                AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleShrinkWeekly)
                                AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleReindexWeekly)
                                AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleIntegrityWeekly)
                            End If
                            'SB1
                            If bolSb1Db Then
                                ' For SB1 databases, RuleStatisticsDaily is added when the
                                ' optimization flag is set, and RuleSB1Files when the user-defined
                                ' flag is set.
                                If Me.MaintenanceApplyDefaultOptimization Then
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleStatisticsDaily)
                                End If
                                If Me.MaintenanceApplyDefaultUserDefined Then
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.UserDefined, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleSB1Files)
                                End If
                            End If
                        ElseIf lngDatabaseDataSizeMB >= SizeGB(15) And lngDatabaseDataSizeMB < SizeGB(30) Then
                            'Properties
                            If Me.MaintenanceApplyDefaultProperties Then
                                If enuRecoveryModel = Engine.Base.DatabasePropertiesBASE.RecoveryModelEnum.Simple And enuUpdateability = Engine.Base.DatabasePropertiesBASE.UpdateabilityEnum.READ_WRITE And enuUserAccess = Engine.Base.DatabasePropertiesBASE.UserAccessEnum.MULTI_USER Then
                                    ' Set default properties based on current configuration
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Properties, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple)
                                ElseIf enuRecoveryModel = Engine.Base.DatabasePropertiesBASE.RecoveryModelEnum.Full And enuUpdateability = Engine.Base.DatabasePropertiesBASE.UpdateabilityEnum.READ_WRITE And enuUserAccess = Engine.Base.DatabasePropertiesBASE.UserAccessEnum.MULTI_USER Then
                                    ' Set default properties based on current configuration
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Properties, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesFull)
                                End If
                            End If
                            'Backup
                            If Me.MaintenanceApplyDefaultBackup Then
                                ' Middle band: a weekly data backup plus a once-daily
                                ' differential, then the same recovery-model choice. Example: a
                                ' Simple-recovery database here gets RuleBackupDataWeekly,
                                ' RuleBackupDiffDailyOnce and RuleBackupDiffDaily.
                                AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataWeekly)
                                AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDiffDailyOnce)
                                If enuRecoveryModel = Engine.Base.DatabasePropertiesBASE.RecoveryModelEnum.Simple Then
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDiffDaily)
                                Else
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupLogDaily)
                                End If
                            End If
                            'Optimization
                            If Me.MaintenanceApplyDefaultOptimization Then
                                AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleShrinkWeekly)
                                AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleReindexWeekly)
                                AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleIntegrityWeekly)
                            End If
                            'SB1
                            If bolSb1Db Then
                                If Me.MaintenanceApplyDefaultOptimization Then
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleStatisticsDaily)
                                End If
                                If Me.MaintenanceApplyDefaultUserDefined Then
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.UserDefined, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleSB1Files)
                                End If
                            End If
                        ElseIf lngDatabaseDataSizeMB >= SizeGB(30) Then
                            'optimization
                            If Me.MaintenanceApplyDefaultOptimization Then
                                ' Largest band: no Properties or Backup defaults and no reindex,
                                ' only weekly shrink and integrity. With the backup flag on, the
                                ' earlier detach has already emptied the Backup category, and
                                ' nothing is attached back.
                                AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleShrinkWeekly)
                                AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleIntegrityWeekly)
                            End If
                            'SB1
                            If bolSb1Db Then
                                If Me.MaintenanceApplyDefaultOptimization Then
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleStatisticsDaily)
                                End If
                                If Me.MaintenanceApplyDefaultUserDefined Then
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.UserDefined, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleSB1Files)
                                End If
                            End If
                        End If
                    Case Engine.Base.DatabaseBASE.DatabaseTypeEnum.DemoDatabase
                        ' Properties
                        If Me.MaintenanceApplyDefaultProperties Then
                            ' Demo databases get the Simple properties rule whatever their current
                            ' recovery model, plus a weekly data backup. Nothing is attached for
                            ' optimization or user-defined, even if those categories were detached
                            ' above.
                            AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Properties, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple)
                        End If
                        'Backup
                        If Me.MaintenanceApplyDefaultBackup Then
                            AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataWeekly)
                        End If
                    Case Engine.Base.DatabaseBASE.DatabaseTypeEnum.SqlManageDatabase
                        'properties
                        If Me.MaintenanceApplyDefaultProperties Then
                            ' SqlManageDatabase uses the same recovery and access test as user
                            ' databases for Properties. Apart from that it gets only a weekly
                            ' shrink; a flagged Backup or UserDefined category is detached but
                            ' left empty.
                            If enuRecoveryModel = Engine.Base.DatabasePropertiesBASE.RecoveryModelEnum.Simple And enuUpdateability = Engine.Base.DatabasePropertiesBASE.UpdateabilityEnum.READ_WRITE And enuUserAccess = Engine.Base.DatabasePropertiesBASE.UserAccessEnum.MULTI_USER Then
                                ' Set default properties based on current configuration
                                AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Properties, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple)
                            ElseIf enuRecoveryModel = Engine.Base.DatabasePropertiesBASE.RecoveryModelEnum.Full And enuUpdateability = Engine.Base.DatabasePropertiesBASE.UpdateabilityEnum.READ_WRITE And enuUserAccess = Engine.Base.DatabasePropertiesBASE.UserAccessEnum.MULTI_USER Then
                                ' Set default properties based on current configuration
                                AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Properties, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesFull)
                            End If
                        End If
                        ' Optimization
                        If Me.MaintenanceApplyDefaultOptimization Then
                            AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleShrinkWeekly)
                        End If
                    Case Engine.Base.DatabaseBASE.DatabaseTypeEnum.SystemDatabase
                        ' Matched on the upper-cased name, so "master" and "Master" both hit. Any
                        ' system database with another name gets nothing attached, though its
                        ' flagged categories may already have been detached.
                        Select Case objDatabase.Name.ToUpper
                            Case "MASTER", "MSDB"
                                If Me.MaintenanceApplyDefaultBackup Then
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataWeekly)
                                End If
                            Case "MODEL"
                                If Me.MaintenanceApplyDefaultBackup Then
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataArchive)
                                End If
                            Case "SQLMANAGE"
                                If Me.MaintenanceApplyDefaultProperties Then
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Properties, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple)
                                End If
                                If Me.MaintenanceApplyDefaultBackup Then
                                    AttachRule(strServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataWeekly)
                                End If
                        End Select
                End Select
            Else
                ' With no category selected, a single step reports "not required", and nothing is
                ' read or changed.
                Me.Finish(True, "Apply database maintenance is not required")
            End If
        Catch ex As Exception
            Me.Finish(False, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the alert settings of one database, either with defaults built from alert
    ''' definitions marked UseForDefault or with a copy of a named database alert rule. The database
    ''' is looked up again through EnterpriseModule.Servers on every access instead of being held in
    ''' a variable.
    ''' </summary>
    Private Sub CheckAndApplyDatabaseNotifications(ByVal strServerName As String, ByVal strDatabaseName As String)
        Try
            Me.Start("Checking if database notification needs to be applied on database '" & strDatabaseName & "' (" & strServerName & ")")
            If Me.NotificationApplyToDatabases Then
                ' An unknown server or database name throws here, and the outer catch then fails
                ' the check step.
                If Not Me.NotificationApplyToSystemDatabases AndAlso EnterpriseModule.Servers(strServerName).Databases.Item(strDatabaseName).Type = BelvoNor.Engine.Base.DatabaseBASE.DatabaseTypeEnum.SystemDatabase Then
                    Me.Finish(True, "Apply database notification is not required for system databases")
                    Exit Sub
                Else
                    Me.Finish(True, "")
                End If
                ' The literal "BelvoNor Defaults..." selects the three-step defaults path. Any
                ' other name has to exist among the Database alert rules; if it does not, nothing
                ' more happens and no step reports it.
                If Me.NotificationApplyDatabaseRuleName = "BelvoNor Defaults..." Then
                    'Remove current settings
                    Me.Start("Remove current notification settings from database '" & strDatabaseName & "' (" & strServerName & ")")
                    Try
                        ' The alerts are collected into a list first and removed afterwards, so
                        ' any change Remove makes to the category dictionaries does not happen
                        ' while they are being enumerated.
                        Dim listAlertDelete As List(Of BelvoNor.Engine.Pro.AlertCfg) = New List(Of BelvoNor.Engine.Pro.AlertCfg)
                        'Prepare the list of rules that needs to be deleted
                        For Each AlertCegory As AlertCfgCategory In EnterpriseModule.Servers.Item(strServerName).Databases.Item(strDatabaseName).AlertCfg.Values
                            For Each Alert As AlertCfg In AlertCegory.Alerts.Values
                                listAlertDelete.Add(Alert)
                            Next
                        Next
                        'Delete the rules
                        For Each Alert As AlertCfg In listAlertDelete
                            Alert.Remove()
                        Next

                        Me.Finish(True, "")
                    Catch ex As Exception
                        Me.Finish(False, ex.Message)
                    End Try
                    'Remove any notication rules attached
                    Me.Start("Remove any notification rules attached to database '" & strDatabaseName & "' (" & strServerName & ")")
                    Try
                        ' Second step of the defaults path: detach this database from every
                        ' database-level alert rule that lists it, found through the rule's
                        ' AttachedServers and then AttachedDatabases. It uses the same
                        ' collect-then-act order as the removal above.
                        Dim listmRuleDelete As List(Of BelvoNor.Engine.Pro.AlertRuleAttachedDatabase) = New List(Of BelvoNor.Engine.Pro.AlertRuleAttachedDatabase)
                        For Each mRule As AlertCfgRule In EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Database).Values
                            If mRule.AttachedServers.ContainsKey(strServerName) AndAlso mRule.AttachedServers.Item(strServerName).AttachedDatabases.ContainsKey(strDatabaseName) Then
                                listmRuleDelete.Add(mRule.AttachedServers.Item(strServerName).AttachedDatabases(strDatabaseName))
                            End If
                        Next
                        For Each mRule As BelvoNor.Engine.Pro.AlertRuleAttachedDatabase In listmRuleDelete
                            mRule.Detach()
                        Next
                        Me.Finish(True, "")
                    Catch ex As Exception
                        Me.Finish(False, ex.Message)
                    End Try
                    'Apply default settings
                    Me.Start("Apply default notification settings to database '" & strDatabaseName & "' (" & strServerName & ")")
                    Try
                        ' Third step: for each default-marked definition, creates a database alert
                        ' from its category, name, default severity and time-based interval. Its
                        ' nine parameter defaults are resolved for this server and database. The
                        ' channel flags and email group come from the gated properties, so the
                        ' group is "" unless database email is on.
                        For Each AlertCegory As CustomAlertDefinitionCategory In EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Database).Values
                            For Each mAlert As CustomAlertDefinition In AlertCegory.Alerts.Values
                                If mAlert.UseForDefault Then
                                    EnterpriseModule.Servers.Item(strServerName).SQLManage.AlertCfgManager.SetAlertDatabase(strDatabaseName, mAlert.Category, "", mAlert.Name, mAlert.DefaultSeverity, NotificationApplyDatabaseEmail, NotificationApplyDatabaseEmailGroup, NotificationApplyDatabaseEventLog, NotificationApplyDatabaseSnmp, mAlert.MonitorTimeBasedDefaultInterval, mAlert.Params.GetParamDefaultValue(1, strServerName, strDatabaseName), mAlert.Params.GetParamDefaultValue(2, strServerName, strDatabaseName), mAlert.Params.GetParamDefaultValue(3, strServerName, strDatabaseName), mAlert.Params.GetParamDefaultValue(4, strServerName, strDatabaseName), mAlert.Params.GetParamDefaultValue(5, strServerName, strDatabaseName), mAlert.Params.GetParamDefaultValue(6, strServerName, strDatabaseName), mAlert.Params.GetParamDefaultValue(7, strServerName, strDatabaseName), mAlert.Params.GetParamDefaultValue(8, strServerName, strDatabaseName), mAlert.Params.GetParamDefaultValue(9, strServerName, strDatabaseName))
                                End If
                            Next
                        Next
                        Me.Finish(True, "")
                    Catch ex As Exception
                        Me.Finish(False, ex.Message)
                    End Try
                Else
                    ' Named-rule path: the current alerts are removed, then each AlertCfg of the
                    ' rule is copied through the two-argument SetAlertDatabase. Unlike the
                    ' defaults path, it does not detach rules already attached to the database.
                    If EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Database).ContainsKey(Me.NotificationApplyDatabaseRuleName) Then
                        Dim mRule As AlertCfgRule = EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Database).Item(Me.NotificationApplyDatabaseRuleName)
                        'Remove current settings
                        Me.Start("Remove current notification settings from database '" & strDatabaseName & "' (" & strServerName & ")")
                        Try
                            Dim listAlertDelete As List(Of BelvoNor.Engine.Pro.AlertCfg) = New List(Of BelvoNor.Engine.Pro.AlertCfg)
                            'Prepare the list of rules that needs to be deleted
                            For Each AlertCegory As AlertCfgCategory In EnterpriseModule.Servers.Item(strServerName).Databases.Item(strDatabaseName).AlertCfg.Values
                                For Each Alert As AlertCfg In AlertCegory.Alerts.Values
                                    listAlertDelete.Add(Alert)
                                Next
                            Next
                            'Delete the rules
                            For Each Alert As AlertCfg In listAlertDelete
                                Alert.Remove()
                            Next
                            Me.Finish(True, "")
                        Catch ex As Exception
                            Me.Finish(False, ex.Message)
                        End Try
                        ' Runs even if the removal step failed, so the copied alerts can sit
                        ' alongside alerts that were not removed.
                        Me.Start("Applying notification rule '" & mRule.Name & "' to database '" & strDatabaseName & "' (" & strServerName & ")")
                        Try
                            For Each AlertCegory As AlertCfgCategory In mRule.Categories.Values
                                For Each Alert As AlertCfg In AlertCegory.Alerts.Values
                                    EnterpriseModule.Servers.Item(strServerName).SQLManage.AlertCfgManager.SetAlertDatabase(strDatabaseName, Alert)
                                Next
                            Next
                            Me.Finish(True, "")
                        Catch ex As Exception
                            Me.Finish(False, ex.Message)
                        End Try
                    End If
                End If
            Else
                Me.Finish(True, "Apply database notification is not required")
            End If
        Catch ex As Exception
            Me.Finish(False, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Server counterpart of the database notification routine, using server-level alerts and
    ''' rules. It has no system-database gate, and the check step is closed as a success before any
    ''' work starts.
    ''' </summary>
    Private Sub CheckAndApplyServerNotifications(ByVal strServerName As String)
        Try
            Me.Start("Checking if server notification needs to be applied on server '" & strServerName & "'")
            If Me.NotificationApplyToServer Then
                Me.Finish(True, "")
                If Me.NotificationApplyServerRuleName = "BelvoNor Defaults..." Then
                    'Remove current notifications
                    Me.Start("Remove current notification settings from server '" & strServerName & "'")
                    Try
                        ' Same collect-then-remove order as the database version, applied to the
                        ' server's own AlertCfg categories.
                        Dim listAlertDelete As List(Of BelvoNor.Engine.Pro.AlertCfg) = New List(Of BelvoNor.Engine.Pro.AlertCfg)
                        'Prepare the list of rules that needs to be deleted
                        For Each AlertCegory As AlertCfgCategory In EnterpriseModule.Servers.Item(strServerName).AlertCfg.Values
                            For Each Alert As AlertCfg In AlertCegory.Alerts.Values
                                listAlertDelete.Add(Alert)
                            Next
                        Next
                        'Delete the rules
                        For Each Alert As AlertCfg In listAlertDelete
                            Alert.Remove()
                        Next

                        Me.Finish(True, "")
                    Catch ex As Exception
                        Me.Finish(False, ex.Message)
                    End Try
                    Me.Start("Remove any notification rules attached to server '" & strServerName & "'")
                    Try
                        Dim listmRuleDelete As List(Of BelvoNor.Engine.Pro.AlertRuleAttachedServer) = New List(Of BelvoNor.Engine.Pro.AlertRuleAttachedServer)
                        For Each mRule As AlertCfgRule In EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Server).Values
                            ' A server-level rule is detached when its AttachedServers holds this
                            ' server name; there is no database level to check here.
                            If mRule.AttachedServers.ContainsKey(strServerName) Then
                                listmRuleDelete.Add(mRule.AttachedServers.Item(strServerName))
                            End If
                        Next
                        For Each mRule As BelvoNor.Engine.Pro.AlertRuleAttachedServer In listmRuleDelete
                            mRule.Detach()
                        Next
                        Me.Finish(True, "")
                    Catch ex As Exception
                        Me.Finish(False, ex.Message)
                    End Try
                    Me.Start("Apply default notification settings to server '" & strServerName & "'")
                    Try
                        For Each AlertCegory As CustomAlertDefinitionCategory In EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Server).Values
                            For Each mAlert As CustomAlertDefinition In AlertCegory.Alerts.Values
                                If mAlert.UseForDefault Then
                                    ' Same as the database defaults step, but with no database
                                    ' name, and the nine parameter defaults are resolved from the
                                    ' server name alone. The channel values come from the gated
                                    ' server properties.
                                    EnterpriseModule.Servers.Item(strServerName).SQLManage.AlertCfgManager.SetAlertServer(mAlert.Category, "", mAlert.Name, mAlert.DefaultSeverity, NotificationApplyServerEmail, NotificationApplyServerEmailGroup, NotificationApplyServerEventLog, NotificationApplyServerSnmp, mAlert.MonitorTimeBasedDefaultInterval, mAlert.Params.GetParamDefaultValue(1, strServerName), mAlert.Params.GetParamDefaultValue(2, strServerName), mAlert.Params.GetParamDefaultValue(3, strServerName), mAlert.Params.GetParamDefaultValue(4, strServerName), mAlert.Params.GetParamDefaultValue(5, strServerName), mAlert.Params.GetParamDefaultValue(6, strServerName), mAlert.Params.GetParamDefaultValue(7, strServerName), mAlert.Params.GetParamDefaultValue(8, strServerName), mAlert.Params.GetParamDefaultValue(9, strServerName))
                                End If
                            Next
                        Next
                        Me.Finish(True, "")
                    Catch ex As Exception
                        Me.Finish(False, ex.Message)
                    End Try
                Else
                    ' If the server rule name is unknown, no further step runs and nothing
                    ' changes, while the check step has already reported success.
                    If EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Server).ContainsKey(Me.NotificationApplyServerRuleName) Then
                        Dim mRule As AlertCfgRule = EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Server).Item(Me.NotificationApplyServerRuleName)
                        'Remove current notifications
                        Me.Start("Remove current notification settings from server '" & strServerName & "'")
                        Try
                            Dim listAlertDelete As List(Of BelvoNor.Engine.Pro.AlertCfg) = New List(Of BelvoNor.Engine.Pro.AlertCfg)
                            'Prepare the list of rules that needs to be deleted
                            For Each AlertCegory As AlertCfgCategory In EnterpriseModule.Servers.Item(strServerName).AlertCfg.Values
                                For Each Alert As AlertCfg In AlertCegory.Alerts.Values
                                    listAlertDelete.Add(Alert)
                                Next
                            Next
                            'Delete the rules
                            For Each Alert As AlertCfg In listAlertDelete
                                Alert.Remove()
                            Next

                            Me.Finish(True, "")
                        Catch ex As Exception
                            Me.Finish(False, ex.Message)
                        End Try
                        ' Each AlertCfg of the rule is copied through the one-argument
                        ' SetAlertServer, even if the removal step before it failed.
                        Me.Start("Applying notification rule '" & mRule.Name & "' to server '" & strServerName & "'")
                        Try
                            For Each AlertCegory As AlertCfgCategory In mRule.Categories.Values
                                For Each Alert As AlertCfg In AlertCegory.Alerts.Values
                                    EnterpriseModule.Servers.Item(strServerName).SQLManage.AlertCfgManager.SetAlertServer(Alert)
                                Next
                            Next
                            Me.Finish(True, "")
                        Catch ex As Exception
                            Me.Finish(False, ex.Message)
                        End Try
                    End If
                End If
            Else
                Me.Finish(True, "Apply server notification is not required")
            End If
        Catch ex As Exception
            Me.Finish(False, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Attaches one maintenance rule, but only if the SqlManageServer catalogue has a rule by that
    ''' name in that category. If it does not, nothing is attached and no step appears. Each attach
    ''' gets its own Start/Finish step, and a failure there is shown in that step. objDatabase is
    ''' passed ByRef but never reassigned.
    ''' </summary>
    Private Sub AttachRule(ByVal strServerName As String, ByRef objDatabase As Engine.Pro.Database, ByVal enuRuleCategory As BelvoNor.Engine.Pro.MaintenanceRule.RuleCategoryEnum, ByVal strRuleName As String)
        Try
            If Not EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(enuRuleCategory).Rule(strRuleName) Is Nothing Then
                Me.Start("Attaching " & enuRuleCategory.ToString & " rule """ & strRuleName & """ to database " & objDatabase.Name & " (" & strServerName & ")")
                Try
                    objDatabase.RuleAttachment(enuRuleCategory).Attach(strRuleName)
                    Me.Finish(True, "")
                Catch ex As Exception
                    Me.Finish(False, ex.Message)
                End Try
            End If
        Catch ex As Exception
            ' An exception from the catalogue lookup happens outside any step, so it goes only to
            ' the activity log and the batch carries on with the next rule.
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

End Class
