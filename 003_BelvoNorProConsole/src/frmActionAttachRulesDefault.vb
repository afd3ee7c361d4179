' For every database in the tree selection, this reads the database's type, recovery model,
' updateability, user access, data size and IsSB1Db flag, then attaches default maintenance rules
' chosen from those values and the five constructor flags. StartExecution drives the run: it
' brackets all work with StartAll and FinishAll, and every step it reports opens with Start and
' closes with Finish, so the progress list gets one entry per step. For each category enabled by
' AutoBackup, AutoOptimization or AutoUser, rules already attached are detached before any new
' ones are attached. Rule names come from the DefaultRules settings of SqlManageServer, and
' AttachRule attaches a name only when that server's rule list for the category contains it. A
' failure on one database is reported, and the loop goes on to the next selected item.
Option Strict On
Option Explicit On

Imports BelvoNor.Engine.Pro
Imports System.IO
Imports BelvoNor.Engine.Base

Imports LoggerNet

Imports EnterpriseModule = BelvoNor.Pro.Console.EnterpriseModule

''' <summary>
''' In the shown code the five flags are assigned only in the constructor and read only through
''' private read-only properties, so the rule choice cannot change partway through a run.
''' </summary>
Public Class frmActionAttachRulesDefault
#Region " Class Level Declarations "

    ''' <summary>
    ''' Gates attachment of Properties-category rules. Unlike the other three category flags, it
    ''' never causes existing Properties rules to be detached first.
    ''' </summary>
    Private m_bolAutoProperties As Boolean
    ''' <summary>
    ''' Gates both the detach of existing Backup rules and the attachment of the default backup
    ''' rules.
    ''' </summary>
    Private m_bolAutoBackup As Boolean
    ''' <summary>
    ''' Gates both the detach of existing Optimization rules and the attachment of the default
    ''' optimization rules.
    ''' </summary>
    Private m_bolAutoOptimization As Boolean
    ''' <summary>
    ''' Gates the detach of existing UserDefined rules for every database type, but UserDefined
    ''' rules are attached only to user databases whose IsSB1Db is true.
    ''' </summary>
    Private m_bolAutoUser As Boolean
    ''' <summary>
    ''' When False, databases of type SystemDatabase are skipped before anything is detached or
    ''' attached. When True, they reach the name-based SystemDatabase case in StartExecution.
    ''' </summary>
    Private m_bolIncludeSystemDatabases As Boolean

#End Region

#Region " Class Property Declarations "

    ''' <summary>
    ''' The five private properties only return their fields, and StartExecution reads the flags
    ''' through them.
    ''' </summary>
    Private ReadOnly Property AutoProperties() As Boolean
        Get
            Return m_bolAutoProperties
        End Get
    End Property
    Private ReadOnly Property AutoBackup() As Boolean
        Get
            Return m_bolAutoBackup
        End Get
    End Property
    Private ReadOnly Property AutoOptimization() As Boolean
        Get
            Return m_bolAutoOptimization
        End Get
    End Property
    Private ReadOnly Property AutoUser() As Boolean
        Get
            Return m_bolAutoUser
        End Get
    End Property
    Private ReadOnly Property IncludeSystemDatabases() As Boolean
        Get
            Return m_bolIncludeSystemDatabases
        End Get
    End Property

#End Region

#Region " Class New and Finalize "

    Public Sub New(ByVal colSelectedItems As TreeSelectionCollection, ByVal bolAutoProperties As Boolean, ByVal bolAutoBackup As Boolean, ByVal bolAutoOptimization As Boolean, ByVal bolAutoUser As Boolean, ByVal bolIncludeSystemDatabases As Boolean)
        ' The window caption is built from Me.ActionTitle after InitializeComponent.
        ' CheckForIllegalCrossThreadCalls is shared on Control, so setting it here turns off
        ' cross-thread checks for every control in the application, not only this form.
        MyBase.New(colSelectedItems, "Attach Default Database Maintenance Rules")

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Apply the new code for multi-threading
        Control.CheckForIllegalCrossThreadCalls = False

        'Add any initialization after the InitializeComponent() call.
        Me.Text = " Executing: " & Me.ActionTitle

        'Setup Private Class Level Variables
        Me.m_bolAutoProperties = bolAutoProperties
        Me.m_bolAutoBackup = bolAutoBackup
        Me.m_bolAutoOptimization = bolAutoOptimization
        Me.m_bolAutoUser = bolAutoUser
        Me.m_bolIncludeSystemDatabases = bolIncludeSystemDatabases

    End Sub

#End Region

#Region " Class Methods "

    ''' <summary>
    ''' Attaches one named rule only when that name exists in SqlManageServer's MaintenanceRules for
    ''' the category. A missing name is skipped silently, with no Start/Finish entry in the progress
    ''' list. objDatabase is passed ByRef but is never reassigned here.
    ''' </summary>
    Private Sub AttachRule(ByVal strServerName As String, ByRef objDatabase As Database, ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum, ByVal strRuleName As String)
        Try
            ' If the category or rule lookup throws, the outer catch logs it to ActivityLogger
            ' with the form's type and method name instead of reporting it in the progress list.
            ' StartExecution then carries on with its next call.
            If EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(enuRuleCategory).Rule(strRuleName) IsNot Nothing Then
                Me.Start("Attaching " & enuRuleCategory.ToString & " rule """ & strRuleName & """ to database " & objDatabase.Name & " (" & strServerName & ")")
                Try
                    ' A failed attach closes the open step with Finish(False) and the exception
                    ' message, so one bad rule does not stop the remaining rules for the same
                    ' database.
                    objDatabase.RuleAttachment(enuRuleCategory).Attach(strRuleName)
                    Me.Finish(True)
                Catch ex As Exception
                    Me.Finish(False, ex.Message)
                End Try
            End If
        Catch ex As Exception
            ' Logged here because no Start step is open at this point, so there is nothing to
            ' close with Finish.
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the selection once, in order. For each database it opens a collecting step, snapshots
    ''' the values the rule choice needs, and detaches existing rules in the flagged categories. It
    ''' then attaches defaults by database type and, for user databases, by size band. Each
    ''' AttachRule call makes its own progress entry, so the number of entries depends on the flags
    ''' and on which rule names exist.
    ''' </summary>
    Protected Overrides Sub StartExecution()
        'Create the local instance variables
        Dim objDatabase As Database
        Dim bolIsSB1Db As Boolean
        Dim enuDatabaseProperties_DatabaseRecoveryModel As DatabasePropertiesBASE.RecoveryModelEnum
        Dim enuDatabaseProperties_UpdateabilityEnum As DatabasePropertiesBASE.UpdateabilityEnum
        Dim enuDatabaseProperties_UserAccesEnum As DatabasePropertiesBASE.UserAccessEnum
        Dim lngDatabaseFileDataSize As Long
        Dim lngDatabaseFileLogSize As Long

        ' The outer Try makes sure FinishAll runs even if enumerating the selection throws.
        Try
            Me.StartAll()

            ' Selections of any type other than Database are passed over without a progress entry.
            For Each objSelKey As TreeSelection In Me.SelectedItems

                If objSelKey.SelectionType = TreeSelection.TreeSelectionTypeEnum.Database Then
                    'Start collection database
                    Me.Start("Collecting information for database " & objSelKey.DatabaseName & " (" & objSelKey.ServerName & ")")
                    Try
                        'Get the main database properties from where we will determine how to attach the default rule configurations
                        '------------------------------------------------------------
                        objDatabase = EnterpriseModule.Servers.Item(objSelKey.ServerName).Databases.Item(objSelKey.DatabaseName)

                        ' The skip runs before any detach, so an excluded system database keeps
                        ' all its existing rules. Finish(True) with a message closes the
                        ' collecting step as a success rather than a failure.
                        If IncludeSystemDatabases = False AndAlso objDatabase.Type = DatabaseBASE.DatabaseTypeEnum.SystemDatabase Then
                            Me.Finish(True, "System database is skipped")
                            Continue For
                        End If

                        ' Properties and sizes are captured into locals once, before any rule is
                        ' detached or attached. Every later branch decides from these snapshots,
                        ' not from the live database object.
                        enuDatabaseProperties_DatabaseRecoveryModel = objDatabase.Properties.Recovery
                        enuDatabaseProperties_UpdateabilityEnum = objDatabase.Properties.Updateability
                        enuDatabaseProperties_UserAccesEnum = objDatabase.Properties.UserAccess
                        lngDatabaseFileDataSize = objDatabase.DataSize
                        lngDatabaseFileLogSize = objDatabase.LogSize

                        bolIsSB1Db = objDatabase.IsSB1Db
                        ' Closes the collecting step. From here on, each detach and each attach
                        ' opens and closes its own step.
                        Me.Finish(True)

                        'First try to detach any rules of the category given by checkboxes
                        '------------------------------------------------------------
                        If AutoBackup = True AndAlso objDatabase.RuleAttachment(MaintenanceRule.RuleCategoryEnum.Backup).Count > 0 Then
                            ' Detach runs only when the category already holds at least one
                            ' attachment, so a database with none gets no extra entry. It runs
                            ' whatever the database type, even for cases below that attach no
                            ' Backup rule, such as a large user database.
                            Me.Start("Detaching current backup rules from database " & objSelKey.DatabaseName & " (" & objSelKey.ServerName & ")")
                            Try
                                objDatabase.RuleAttachment(MaintenanceRule.RuleCategoryEnum.Backup).DetachCategoryRules()
                                Me.Finish(True)
                            Catch ex As Exception
                                Me.Finish(False, ex.Message)
                            End Try
                        End If
                        ' Same pattern for Optimization. For a demo database this leaves the
                        ' category empty, because the DemoDatabase case attaches no optimization
                        ' rule.
                        If AutoOptimization = True AndAlso objDatabase.RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).Count > 0 Then
                            Me.Start("Detaching current optimization rules from database " & objSelKey.DatabaseName & " (" & objSelKey.ServerName & ")")
                            Try
                                objDatabase.RuleAttachment(MaintenanceRule.RuleCategoryEnum.Optimization).DetachCategoryRules()
                                Me.Finish(True)
                            Catch ex As Exception
                                Me.Finish(False, ex.Message)
                            End Try
                        End If
                        ' UserDefined rules are detached here for every database type, but only
                        ' user databases with IsSB1Db true get one attached again.
                        If AutoUser = True AndAlso objDatabase.RuleAttachment(MaintenanceRule.RuleCategoryEnum.UserDefined).Count > 0 Then
                            Me.Start("Detaching current user-defined rules from database " & objSelKey.DatabaseName & " (" & objSelKey.ServerName & ")")
                            Try
                                objDatabase.RuleAttachment(MaintenanceRule.RuleCategoryEnum.UserDefined).DetachCategoryRules()
                                Me.Finish(True)
                            Catch ex As Exception
                                Me.Finish(False, ex.Message)
                            End Try
                        End If

                        'Step 01
                        '------------------------------------------------------------
                        Select Case objDatabase.Type
                            ' Size bands use DataSize only, not LogSize. Below SizeGB(15) is
                            ' small, from SizeGB(15) up to but not including SizeGB(30) is medium,
                            ' and SizeGB(30) or more is large. A DataSize exactly equal to
                            ' SizeGB(15) therefore takes the medium branch, because the small test
                            ' is a strict less-than.
                            Case DatabaseBASE.DatabaseTypeEnum.UserDatabase
                                'Properties
                                'Size = Small
                                If lngDatabaseFileDataSize < EnterpriseModule.SizeGB(15) Then
                                    If AutoProperties = True Then
                                        ' A Properties rule is chosen only for READ_WRITE plus
                                        ' MULTI_USER, and then by recovery model. For example,
                                        ' Simple, READ_WRITE and MULTI_USER attaches
                                        ' RulePropertiesSimple, while Full with any other
                                        ' updateability attaches nothing. Any recovery model
                                        ' besides Simple or Full also attaches nothing.
                                        If enuDatabaseProperties_DatabaseRecoveryModel = DatabasePropertiesBASE.RecoveryModelEnum.Simple And enuDatabaseProperties_UpdateabilityEnum = DatabasePropertiesBASE.UpdateabilityEnum.READ_WRITE And enuDatabaseProperties_UserAccesEnum = DatabasePropertiesBASE.UserAccessEnum.MULTI_USER Then
                                            'Attach <Simple> Rule
                                            'Status: RulePropertiesSimple = True
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Properties, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple)
                                        ElseIf enuDatabaseProperties_DatabaseRecoveryModel = DatabasePropertiesBASE.RecoveryModelEnum.Full And enuDatabaseProperties_UpdateabilityEnum = DatabasePropertiesBASE.UpdateabilityEnum.READ_WRITE And enuDatabaseProperties_UserAccesEnum = DatabasePropertiesBASE.UserAccessEnum.MULTI_USER Then
                                            'Attach <Full> Rule
                                            'Status: RulePropertiesFull = True
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Properties, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesFull)
                                        End If
                                    End If

                                    'Backup
                                    If AutoBackup = True Then
                                        'Full + Diff + Log
                                        'Status: RuleBackupDataDaily = True , RuleBackupLogDaily = True
                                        AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataDaily)
                                        ' After the daily data rule, the recovery model picks the
                                        ' second backup rule: Simple gets RuleBackupDiffDaily, and
                                        ' every other model, Full included, gets
                                        ' RuleBackupLogDaily.
                                        If enuDatabaseProperties_DatabaseRecoveryModel = DatabasePropertiesBASE.RecoveryModelEnum.Simple Then
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDiffDaily)
                                        Else
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupLogDaily)
                                        End If
                                    End If

                                    'Optimization
                                    If AutoOptimization = True Then
                                        'Shrink + Indexing + Integrity
                                        'Status: RuleShrinkWeekly = True , RuleReindexWeekly = True , RuleIntegrityWeekly = True
                                        AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleShrinkWeekly)
                                        ' The three weekly optimization rules are attached in a
                                        ' fixed order, and each succeeds or fails on its own.
                                        AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleReindexWeekly)
                                        AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleIntegrityWeekly)

                                        'If SB1 Database:
                                        'Statistics
                                        'Status: RuleStatisticsDaily = True
                                        If bolIsSB1Db = True Then
                                            ' The statistics rule is added only inside the
                                            ' AutoOptimization block, and only when IsSB1Db was
                                            ' true when the properties were collected.
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleStatisticsDaily)
                                        End If
                                    End If
                                    'Step 02
                                    '------------------------------------------------------------
                                    'Set User-Defined Rules
                                    'Set Check for SB1 Databases
                                    If bolIsSB1Db = True Then
                                        'SB1 Files
                                        'Status: RuleSB1Files = True
                                        If AutoUser = True Then
                                            ' Needs both IsSB1Db and AutoUser. Otherwise the
                                            ' UserDefined category stays as the detach step left
                                            ' it.
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.UserDefined, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleSB1Files)
                                        End If
                                    End If

                                'Size = Medium
                                ElseIf lngDatabaseFileDataSize >= EnterpriseModule.SizeGB(15) And lngDatabaseFileDataSize < EnterpriseModule.SizeGB(30) Then
                                    ' The medium branch uses the same Properties choice as the
                                    ' small branch.
                                    If AutoProperties = True Then
                                        If enuDatabaseProperties_DatabaseRecoveryModel = DatabasePropertiesBASE.RecoveryModelEnum.Simple And enuDatabaseProperties_UpdateabilityEnum = DatabasePropertiesBASE.UpdateabilityEnum.READ_WRITE And enuDatabaseProperties_UserAccesEnum = DatabasePropertiesBASE.UserAccessEnum.MULTI_USER Then
                                            'Attach <Simple> Rule
                                            'Status: RulePropertiesSimple = True
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Properties, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple)
                                        ElseIf enuDatabaseProperties_DatabaseRecoveryModel = DatabasePropertiesBASE.RecoveryModelEnum.Full And enuDatabaseProperties_UpdateabilityEnum = DatabasePropertiesBASE.UpdateabilityEnum.READ_WRITE And enuDatabaseProperties_UserAccesEnum = DatabasePropertiesBASE.UserAccessEnum.MULTI_USER Then
                                            'Attach <Full> Rule
                                            'Status: RulePropertiesFull = True
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Properties, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesFull)
                                        End If
                                    End If

                                    'Backup
                                    If AutoBackup = True Then
                                        'Full + Diff + Log
                                        'Status: RuleBackupDataWeekly = True , RuleBackupDiffDailyOnce = True , RuleBackupLogDaily = True
                                        AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataWeekly)
                                        ' Medium databases get a weekly data rule plus
                                        ' RuleBackupDiffDailyOnce, then the same recovery-model
                                        ' choice as the small branch. A Simple database therefore
                                        ' ends with both RuleBackupDiffDailyOnce and
                                        ' RuleBackupDiffDaily, and a Full one ends with
                                        ' RuleBackupDiffDailyOnce and RuleBackupLogDaily.
                                        AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDiffDailyOnce)
                                        If enuDatabaseProperties_DatabaseRecoveryModel = DatabasePropertiesBASE.RecoveryModelEnum.Simple Then
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDiffDaily)
                                        Else
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupLogDaily)
                                        End If
                                    End If

                                    'Optimization
                                    If AutoOptimization = True Then
                                        'Shrink + Indexing + Integrity
                                        'Status: RuleShrinkWeekly = True , RuleReindexWeekly = True , RuleIntegrityWeekly = True
                                        AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleShrinkWeekly)
                                        AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleReindexWeekly)
                                        ' Same optimization set as the small band.
                                        AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleIntegrityWeekly)

                                        'If SB1 Database:
                                        'Statistics
                                        'Status: RuleStatisticsDaily = True
                                        If bolIsSB1Db = True Then
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleStatisticsDaily)
                                        End If
                                    End If
                                    'Step 02
                                    '------------------------------------------------------------
                                    'Set User-Defined Rules
                                    'Set Check for SB1 Databases
                                    If bolIsSB1Db = True Then
                                        'SB1 Files
                                        'Status: RuleSB1Files = True
                                        If AutoUser = True Then
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.UserDefined, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleSB1Files)
                                        End If
                                    End If

                                'Size = Large
                                ElseIf lngDatabaseFileDataSize >= EnterpriseModule.SizeGB(30) Then
                                    'Backup
                                    'Stop Data and Log Backups

                                    'Optimization
                                    If AutoOptimization = True Then
                                        'Shrink + Integrity
                                        'Status:  RuleShrinkWeekly = True , RuleIntegrityWeekly = True
                                        AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleShrinkWeekly)
                                        ' Large databases get only shrink and integrity from the
                                        ' optimization set, with no reindex rule. They also get no
                                        ' Properties or Backup rules, so when AutoBackup is set,
                                        ' the backup rules detached earlier are not replaced.
                                        AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleIntegrityWeekly)

                                        'If SB1 Database:
                                        'Statistics
                                        'Status: RuleStatisticsDaily = True
                                        If bolIsSB1Db = True Then
                                            ' Same SB1 statistics condition as the smaller bands.
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleStatisticsDaily)
                                        End If
                                    End If
                                    'Step 02
                                    '------------------------------------------------------------
                                    'Set User-Defined Rules
                                    'Set Check for SB1 Databases
                                    If bolIsSB1Db = True Then
                                        'SB1 Files
                                        'Status: RuleSB1Files = True
                                        If AutoUser = True Then
                                            ' Same SB1 user-defined rule as the smaller bands.
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.UserDefined, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleSB1Files)
                                        End If
                                    End If
                                End If

                            ' Demo databases get RulePropertiesSimple whenever AutoProperties is
                            ' set, whatever their recovery model, updateability or user access,
                            ' and no size band applies.
                            Case DatabaseBASE.DatabaseTypeEnum.DemoDatabase
                                'Properties
                                If AutoProperties = True Then
                                    'Attach <Simple> Rule
                                    'Status: RulePropertiesSimple = True
                                    AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Properties, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple)
                                End If

                                ' Demo databases get only a weekly data backup rule, and no
                                ' optimization or user-defined rules are attached to them.
                                If AutoBackup = True Then
                                    'Backup
                                    'Full
                                    'Status: RuleBackupDataWeekly = True
                                    AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataWeekly)
                                End If

                            ' A database of type SqlManageDatabase is not split by size.
                            Case DatabaseBASE.DatabaseTypeEnum.SqlManageDatabase
                                'Properties
                                If AutoProperties = True Then
                                    ' Same Properties choice as for user databases: READ_WRITE and
                                    ' MULTI_USER are required, then Simple or Full picks the rule.
                                    If enuDatabaseProperties_DatabaseRecoveryModel = DatabasePropertiesBASE.RecoveryModelEnum.Simple And enuDatabaseProperties_UpdateabilityEnum = DatabasePropertiesBASE.UpdateabilityEnum.READ_WRITE And enuDatabaseProperties_UserAccesEnum = DatabasePropertiesBASE.UserAccessEnum.MULTI_USER Then
                                        'Attach <Simple> Rule
                                        'Status: RulePropertiesSimple = True
                                        AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Properties, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple)
                                    ElseIf enuDatabaseProperties_DatabaseRecoveryModel = DatabasePropertiesBASE.RecoveryModelEnum.Full And enuDatabaseProperties_UpdateabilityEnum = DatabasePropertiesBASE.UpdateabilityEnum.READ_WRITE And enuDatabaseProperties_UserAccesEnum = DatabasePropertiesBASE.UserAccessEnum.MULTI_USER Then
                                        'Attach <Full> Rule
                                        'Status: RulePropertiesFull = True
                                        AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Properties, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesFull)
                                    End If
                                End If

                                ' Only the shrink rule from the optimization set is attached.
                                If AutoOptimization = True Then
                                    'Optimization
                                    'Shrink
                                    'Status: RuleShrinkWeekly = True
                                    AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Optimization, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleShrinkWeekly)
                                End If

                            ' Reached only when IncludeSystemDatabases is True, since system
                            ' databases were skipped earlier otherwise.
                            Case DatabaseBASE.DatabaseTypeEnum.SystemDatabase
                                ' Names are compared after ToUpper, so msdb and MSDB match the
                                ' same case. A system database with any other name gets no rules,
                                ' yet the flagged categories were already detached above.
                                Select Case objDatabase.Name.ToUpper
                                    ' Both MASTER and MSDB get a weekly full data backup rule
                                    ' only.
                                    Case "MASTER", "MSDB"
                                        'Backup
                                        'Full
                                        'Status: RuleBackupDataWeekly = True
                                        If AutoBackup = True Then
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataWeekly)
                                        End If

                                    ' MODEL gets only the archive data backup rule.
                                    Case "MODEL"
                                        'Backup
                                        'Data File
                                        'Status: RuleBackupDataArchive = True
                                        If AutoBackup = True Then
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataArchive)
                                        End If

                                    ' A system database named SQLMANAGE gets a simple Properties
                                    ' rule and a weekly data backup, with no recovery-model check.
                                    Case "SQLMANAGE"
                                        If AutoProperties = True Then
                                            'Properties 
                                            'Attach <Simple> Rule
                                            'Status: RulePropertiesSimple = True
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Properties, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple)
                                        End If

                                        If AutoBackup = True Then
                                            'Backup
                                            'Full
                                            'Status: RuleBackupDataWeekly = True
                                            AttachRule(objSelKey.ServerName, objDatabase, MaintenanceRule.RuleCategoryEnum.Backup, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataWeekly)
                                        End If

                                End Select
                        End Select

                    Catch ex As Exception
                        ' Closes the step that was open when the exception escaped, then the loop
                        ' continues with the next selected item.
                        Me.Finish(False, ex.Message)
                    End Try
                End If
            Next

        Catch ex As Exception
            ' Reached only for failures outside the per-database Try, such as an error while
            ' enumerating SelectedItems.
            Me.Finish(False, ex.Message)
        Finally
            ' FinishAll runs on every path, including after an exception.
            Me.FinishAll()
        End Try
    End Sub

#End Region

End Class
