' Shows a popup preview of the default rules that would be attached to each selected server and
' database, one list row per rule. The second constructor stores the selection and five option
' flags. The Load handler shows the form and calls PopulateAttachList. That method looks up each
' selected database, chooses rules from its type, data size band, recovery model, updatability and
' user access, and passes each one to AddItem. AddItem appends a row and shares m_strLastServer,
' m_strLastDatabase and m_clrItemBg across calls so that rows for the same database keep one
' background colour. The Close button sets m_bolClosing, which PopulateAttachList checks before
' each selection.
Option Strict On
Option Explicit On
Option Infer Off

Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base

Public Class ezmsAttachmentPreview
    Inherits ezmsPopupDialogClose
    
#Region " Variables "
    ''' <summary>
    ''' Server and database pairs to preview. It is set only by the second constructor and stays
    ''' Nothing with the parameterless one, so PopulateAttachList then adds no rows.
    ''' </summary>
    Private m_colSelectedItems As TreeSelectionCollection
    Private m_bolAutoProperties As Boolean
    Private m_bolAutoBackup As Boolean
    Private m_bolAutoOptimization As Boolean
    Private m_bolAutoUser As Boolean
    Private m_bolIncludeSystemDatabases As Boolean
    ''' <summary>
    ''' Set by BtnClose_Click and checked at the start of each loop pass in PopulateAttachList, so
    ''' the list stops growing once the user has asked to close.
    ''' </summary>
    Private m_bolClosing As Boolean = False
    ''' <summary>
    ''' Background colour of the current group of rows. AddItem switches it between White and
    ''' WhiteSmoke each time the server or database changes from the previous row.
    ''' </summary>
    Private m_clrItemBg As Color = Color.White
    ''' <summary>
    ''' Server and database of the most recently added row. Both start as Nothing, which VB string
    ''' comparison treats as equal to "", so the first AddItem call adopts its own values without
    ''' toggling the colour.
    ''' </summary>
    Private m_strLastServer As String
    Private m_strLastDatabase As String
#End Region

#Region " Properties "
    ''' <summary>
    ''' Read-only wrappers over the constructor arguments. Nothing inside the form changes them
    ''' after construction.
    ''' </summary>
    Private ReadOnly Property SelectedItems() As TreeSelectionCollection
        Get
            Return m_colSelectedItems
        End Get
    End Property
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

#Region " Constructors "
    ''' <summary>
    ''' Designer constructor. It sets no selection or flags, so a dialog built this way shows an
    ''' empty list.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CheckForIllegalCrossThreadCalls = False
    End Sub

    ''' <summary>
    ''' Copies the selection and the five flags into fields. AutoProperties, AutoBackup,
    ''' AutoOptimization and AutoUser each enable one rule category in PopulateAttachList, and
    ''' bolIncludeSystemDatabases decides whether system databases are examined at all.
    ''' </summary>
    Public Sub New(ByRef colSelectedItems As TreeSelectionCollection, ByVal bolAutoProperties As Boolean, ByVal bolAutoBackup As Boolean, ByVal bolAutoOptimization As Boolean, ByVal bolAutoUser As Boolean, ByVal bolIncludeSystemDatabases As Boolean)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CheckForIllegalCrossThreadCalls = False

        m_colSelectedItems = colSelectedItems
        m_bolAutoProperties = bolAutoProperties
        m_bolAutoBackup = bolAutoBackup
        m_bolAutoOptimization = bolAutoOptimization
        m_bolAutoUser = bolAutoUser
        m_bolIncludeSystemDatabases = bolIncludeSystemDatabases
    End Sub
#End Region

#Region " Event Handlers "
    Protected Overrides Sub BtnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Raised before the base close logic so that a PopulateAttachList loop still in
            ' progress exits at its next selection.
            m_bolClosing = True
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            ' Runs in Finally so the base close behaviour happens even if the line above throws.
            MyBase.BtnClose_Click(sender, e)
        End Try
    End Sub
#End Region

#Region " Form Event Handlers "
    Private Sub dlgAttachDefaultsReview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Shows the dialog before the list is filled, so the window is already visible while
            ' rows are added.
            Me.Show()
            PopulateAttachList()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
#End Region

#Region " Subs - Private "
    ''' <summary>
    ''' Adds one preview row. The ListViewItem's own text stays empty, so server, database, rule and
    ''' category fill columns 1 to 4. Example of the colour grouping: rows for (S1,A), (S1,A),
    ''' (S1,B), (S2,B) get White, White, WhiteSmoke, White.
    ''' </summary>
    Private Sub AddItem(ByVal strServerName As String, ByVal strDatabaseName As String, ByVal strRuleName As String, ByVal strRuleCategory As String)
        Try
            If m_strLastServer = "" Then
                m_strLastServer = strServerName
            End If
            If m_strLastDatabase = "" Then
                m_strLastDatabase = strDatabaseName
            End If

            ' Or evaluates both comparisons. A change of either server or database starts a new
            ' group and flips the colour, so consecutive rules for one database always share a
            ' colour.
            If m_strLastServer <> strServerName Or m_strLastDatabase <> strDatabaseName Then
                m_strLastServer = strServerName
                m_strLastDatabase = strDatabaseName
                If m_clrItemBg = Color.White Then
                    m_clrItemBg = Color.WhiteSmoke
                Else
                    m_clrItemBg = Color.White
                End If
            End If
            Dim objListItem As New ListViewItem
            objListItem.SubItems.Add(strServerName)
            objListItem.SubItems.Add(strDatabaseName)
            objListItem.SubItems.Add(strRuleName)
            objListItem.SubItems.Add(strRuleCategory)
            objListItem.BackColor = m_clrItemBg
            Me.lstAttach.Items.Add(objListItem)
            ' A width of -1 makes each column fit its longest item. It is reapplied after every
            ' row because the new row may be the widest.
            Me.lstAttach.Columns(1).Width = -1
            Me.lstAttach.Columns(2).Width = -1
            Me.lstAttach.Columns(3).Width = -1
            Me.lstAttach.Columns(4).Width = -1
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the list and walks the selection in order. Each selection is wrapped in its own Try,
    ''' so a database that cannot be found or read is logged and skipped while the remaining
    ''' selections are still processed.
    ''' </summary>
    Private Sub PopulateAttachList()
        Try
            Me.lstAttach.Items.Clear()
            If Not SelectedItems Is Nothing Then
                For Each objTreeSelection As TreeSelection In SelectedItems
                    ' Exit Sub leaves whatever rows were already added and skips the rest of the
                    ' selection.
                    If m_bolClosing Then Exit Sub
                    Try
                        ' Finds the database through the server's Databases collection, cast to a
                        ' dictionary keyed by database name. A missing key throws
                        ' KeyNotFoundException, which the inner Catch logs before moving on to the
                        ' next selection.
                        Dim objDatabase As Database = CType(EnterpriseModule.Servers(objTreeSelection.ServerName).Databases, Dictionary(Of String, Database))(objTreeSelection.DatabaseName)
                        ' System databases are skipped here unless IncludeSystemDatabases is set,
                        ' so the SystemDatabase case below is reached only when that flag is True.
                        If Not IncludeSystemDatabases AndAlso objDatabase.Type = BelvoNor.Engine.Base.DatabaseBase.DatabaseTypeEnum.SystemDatabase Then Continue For

                        Dim objRecoveryModel As DatabasePropertiesBase.RecoveryModelEnum = objDatabase.Properties.Recovery
                        Dim objUpdatability As DatabasePropertiesBase.UpdateabilityEnum = objDatabase.Properties.Updateability
                        Dim objUserAccess As DatabasePropertiesBase.UserAccessEnum = objDatabase.Properties.UserAccess
                        Dim lngDataSize As Long = objDatabase.DataSize
                        Dim lngLogSize As Long = objDatabase.LogSize
                        Dim bolIsSB1Db As Boolean = objDatabase.IsSB1Db

                        ' User databases are split into three data size bands: under 15 GB, from
                        ' 15 GB up to but not including 30 GB, and 30 GB or more. Demo, SqlManage
                        ' and system databases get fixed rule sets. A type not listed adds no
                        ' rows.
                        Select Case objDatabase.Type
                            Case BelvoNor.Engine.Base.DatabaseBase.DatabaseTypeEnum.UserDatabase
                                If lngDataSize < EnterpriseModule.SizeGB(15) Then
                                    ' A properties rule is chosen only for READ_WRITE, MULTI_USER
                                    ' databases. Simple recovery gets RulePropertiesSimple and
                                    ' Full recovery gets RulePropertiesFull. Any other combination
                                    ' adds no properties rule.
                                    If AutoProperties Then
                                        If objRecoveryModel = DatabasePropertiesBase.RecoveryModelEnum.Simple And objUpdatability = DatabasePropertiesBase.UpdateabilityEnum.READ_WRITE And objUserAccess = DatabasePropertiesBase.UserAccessEnum.MULTI_USER Then
                                            AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple, "Properties")
                                        ElseIf objRecoveryModel = DatabasePropertiesBase.RecoveryModelEnum.Full And objUpdatability = DatabasePropertiesBase.UpdateabilityEnum.READ_WRITE And objUserAccess = DatabasePropertiesBase.UserAccessEnum.MULTI_USER Then
                                            AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesFull, "Properties")
                                        End If
                                    End If
                                    ' Small user databases get a daily data backup plus either a
                                    ' daily differential (Simple recovery) or a daily log backup
                                    ' (any other recovery model).
                                    If AutoBackup Then
                                        AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataDaily, "Backup")
                                        If objRecoveryModel = DatabasePropertiesBase.RecoveryModelEnum.Simple Then
                                            AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDiffDaily, "Backup")
                                        Else
                                            AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupLogDaily, "Backup")
                                        End If
                                    End If
                                    ' Shrink, reindex and integrity rules are added together, in
                                    ' that order, when optimization is enabled.
                                    If AutoOptimization Then
                                        AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleShrinkWeekly, "Optimization")
                                        AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleReindexWeekly, "Optimization")
                                        AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleIntegrityWeekly, "Optimization")
                                    End If
                                    ' IsSB1Db adds two extra rules that do not depend on size:
                                    ' daily statistics under AutoOptimization and the SB1 files
                                    ' rule under AutoUser. AutoUser has no effect on any other
                                    ' rule.
                                    If bolIsSB1Db Then
                                        If AutoOptimization Then AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleStatisticsDaily, "Optimization")
                                        If AutoUser Then AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleSB1Files, "User-Defined")
                                    End If
                                ElseIf lngDataSize >= EnterpriseModule.SizeGB(15) And lngDataSize < EnterpriseModule.SizeGB(30) Then
                                    ' Properties selection here follows the same recovery,
                                    ' updatability and access rule as the smallest band.
                                    If AutoProperties Then
                                        If objRecoveryModel = DatabasePropertiesBase.RecoveryModelEnum.Simple And objUpdatability = DatabasePropertiesBase.UpdateabilityEnum.READ_WRITE And objUserAccess = DatabasePropertiesBase.UserAccessEnum.MULTI_USER Then
                                            AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple, "Properties")
                                        ElseIf objRecoveryModel = DatabasePropertiesBase.RecoveryModelEnum.Full And objUpdatability = DatabasePropertiesBase.UpdateabilityEnum.READ_WRITE And objUserAccess = DatabasePropertiesBase.UserAccessEnum.MULTI_USER Then
                                            AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesFull, "Properties")
                                        End If
                                    End If
                                    If AutoBackup Then
                                        AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataWeekly, "Backup")
                                        AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDiffDailyOnce, "Backup")
                                        If objRecoveryModel = DatabasePropertiesBase.RecoveryModelEnum.Simple Then
                                            AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDiffDaily, "Backup")
                                        Else
                                            AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupLogDaily, "Backup")
                                        End If
                                    End If
                                    ' Optimization rules in this band are the same three as in the
                                    ' smallest band.
                                    If AutoOptimization Then
                                        AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleShrinkWeekly, "Optimization")
                                        AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleReindexWeekly, "Optimization")
                                        AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleIntegrityWeekly, "Optimization")
                                    End If
                                    If bolIsSB1Db Then
                                        If AutoOptimization Then AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleStatisticsDaily, "Optimization")
                                        If AutoUser Then AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleSB1Files, "User-Defined")
                                    End If
                                ElseIf lngDataSize >= EnterpriseModule.SizeGB(30) Then
                                    If AutoOptimization Then
                                        AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleShrinkWeekly, "Optimization")
                                        AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleIntegrityWeekly, "Optimization")
                                    End If
                                    ' SB1 extras apply here exactly as in the two smaller bands.
                                    If bolIsSB1Db Then
                                        If AutoOptimization Then AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleStatisticsDaily, "Optimization")
                                        If AutoUser Then AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleSB1Files, "User-Defined")
                                    End If
                                End If
                            ' Demo databases always get the simple properties rule, whatever their
                            ' current recovery model, plus a weekly data backup.
                            Case DatabaseBase.DatabaseTypeEnum.DemoDatabase
                                If AutoProperties Then AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple, "Properties")
                                If AutoBackup Then AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataWeekly, "Backup")
                            ' SqlManage databases use the same properties selection as user
                            ' databases and get only the weekly shrink for optimization, with no
                            ' backup rules.
                            Case DatabaseBase.DatabaseTypeEnum.SqlManageDatabase
                                If AutoProperties Then
                                    If objRecoveryModel = DatabasePropertiesBase.RecoveryModelEnum.Simple And objUpdatability = DatabasePropertiesBase.UpdateabilityEnum.READ_WRITE And objUserAccess = DatabasePropertiesBase.UserAccessEnum.MULTI_USER Then
                                        AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple, "Properties")
                                    ElseIf objRecoveryModel = DatabasePropertiesBase.RecoveryModelEnum.Full And objUpdatability = DatabasePropertiesBase.UpdateabilityEnum.READ_WRITE And objUserAccess = DatabasePropertiesBase.UserAccessEnum.MULTI_USER Then
                                        AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesFull, "Properties")
                                    End If
                                End If
                                If AutoOptimization Then AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleShrinkWeekly, "Optimization")
                            Case DatabaseBase.DatabaseTypeEnum.SystemDatabase
                                ' The name is upper-cased so the match ignores case. Any system
                                ' database name not listed below adds no rows.
                                Select Case objDatabase.Name.ToUpper
                                    Case "MASTER", "MSDB"
                                        ' MASTER and MSDB get only a weekly data backup.
                                        If AutoBackup Then AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataWeekly, "Backup")
                                    Case "MODEL"
                                        ' MODEL gets the archive data backup instead of a
                                        ' scheduled one.
                                        If AutoBackup Then AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataArchive, "Backup")
                                    ' A system database named SQLMANAGE gets the simple properties
                                    ' rule and a weekly data backup.
                                    Case "SQLMANAGE"
                                        If AutoProperties Then AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RulePropertiesSimple, "Properties")
                                        If AutoBackup Then AddItem(objTreeSelection.ServerName, objTreeSelection.DatabaseName, EnterpriseModule.Servers.SqlManageServer.SQLManage.Settings.DefaultRules.RuleBackupDataWeekly, "Backup")
                                End Select
                        End Select
                    Catch ex As Exception
                        ' Logs and swallows the failure for this selection only. The For Each then
                        ' continues with the next selection.
                        EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
                    End Try
                Next
            End If
        Catch ex As Exception
            ' Catches failures outside the per-selection block, such as clearing the list or
            ' enumerating the selection, and passes an extra True argument to the logger that the
            ' per-selection handler does not.
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

End Class
