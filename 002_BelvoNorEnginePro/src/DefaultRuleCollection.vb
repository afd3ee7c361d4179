' Builds the fixed set of built-in maintenance rules for one server and lets callers find them by
' name. Each rule name is resolved lazily through a DefaultRuleName held per rule, which looks up
' the name actually stored on the server. The constructor forces all fifteen resolutions at once
' by calling CreateDefaultRules. That method reads every name property and wraps each one in a
' DefaultRule with its script resource, category and required version. Add is private, so the list
' holds only these entries.
Imports Microsoft.Win32
Imports BelvoNor.Engine.Base

Public Class DefaultRuleCollection
	Inherits CollectionBase

	Private m_objServer As SQLServer

	' Names
	Const c_strRulePropertiesSimpleName As String = "PROD SIMPLE"
	''' <summary>
	''' Each cache slot like this one stays Nothing until its property is first read. The suffix
	''' constant above it is handed to DefaultRuleName, which supplies the prefix.
	''' </summary>
	Private m_objRulePropertiesSimple As DefaultRuleName
	Const c_strRulePropertiesFullName As String = "PROD FULL"
	Private m_objRulePropertiesFull As DefaultRuleName
	Const c_strRuleReindexWeeklyName As String = "REINDEX WEEKLY"
	Private m_objRuleReindexWeekly As DefaultRuleName
	Const c_strRuleReindexMonthlyName As String = "REINDEX MONTHLY"
	Private m_objRuleReindexMonthly As DefaultRuleName
	Const c_strRuleShrinkWeeklyName As String = "SHRINK WEEKLY"
	Private m_objRuleShrinkWeekly As DefaultRuleName
	Const c_strRuleShrinkDailyName As String = "SHRINK DAILY"
	Private m_objRuleShrinkDaily As DefaultRuleName
	Const c_strRuleStatisticsDailyName As String = "STATISTICS DAILY"
	Private m_objRuleStatisticsDaily As DefaultRuleName
	Const c_strRuleBackupDataDailyName As String = "FULL DATA DAILY"
	Private m_objRuleBackupDataDaily As DefaultRuleName
	Const c_strRuleBackupDataWeeklyName As String = "FULL DATA WEEKLY"
	Private m_objRuleBackupDataWeekly As DefaultRuleName
	Const c_strRuleBackupDataArchiveName As String = "FULL DATA ARCHIVE"
	Private m_objRuleBackupDataArchiveName As DefaultRuleName
	Const c_strRuleSB1FilesName As String = "SAP BUSINESS ONE FILES"
	Private m_objRuleSB1Files As DefaultRuleName
	Const c_strRuleBackupLogDailyName As String = "LOG DAILY"
	Private m_objRuleBackupLogDaily As DefaultRuleName
	Const c_strRuleBackupDiffDailyOnceName As String = "DIFFERENTIAL DAILY ONCE"
	Private m_objRuleBackupDiffDailyOnce As DefaultRuleName
	Const c_strRuleBackupDiffDailyName As String = "DIFFERENTIAL DAILY"
	Private m_objRuleBackupDiffDaily As DefaultRuleName
	Const c_strRuleIntegrityWeeklyName As String = "INTEGRITY WEEKLY"
	Private m_objRuleIntegrityWeekly As DefaultRuleName


	' Property accessors that return the name (not the object)
	Public ReadOnly Property RulePropertiesSimple() As String
		Get
			' The first read creates the DefaultRuleName, whose Name may query the server. Later
			' reads reuse the cached object and its resolved name, such as the prefixed form of
			' "PROD SIMPLE".
			If m_objRulePropertiesSimple Is Nothing Then m_objRulePropertiesSimple = New DefaultRuleName(m_objServer, c_strRulePropertiesSimpleName)
			Return m_objRulePropertiesSimple.Name
		End Get
	End Property
	Public ReadOnly Property RulePropertiesFull() As String
		Get
			If m_objRulePropertiesFull Is Nothing Then m_objRulePropertiesFull = New DefaultRuleName(m_objServer, c_strRulePropertiesFullName)
			Return m_objRulePropertiesFull.Name
		End Get
	End Property
	Public ReadOnly Property RuleReindexWeekly() As String
		Get
			If m_objRuleReindexWeekly Is Nothing Then m_objRuleReindexWeekly = New DefaultRuleName(m_objServer, c_strRuleReindexWeeklyName)
			Return m_objRuleReindexWeekly.Name
		End Get
	End Property
	Public ReadOnly Property RuleReindexMonthly() As String
		Get
			If m_objRuleReindexMonthly Is Nothing Then m_objRuleReindexMonthly = New DefaultRuleName(m_objServer, c_strRuleReindexMonthlyName)
			Return m_objRuleReindexMonthly.Name
		End Get
	End Property
	Public ReadOnly Property RuleShrinkWeekly() As String
		Get
			If m_objRuleShrinkWeekly Is Nothing Then m_objRuleShrinkWeekly = New DefaultRuleName(m_objServer, c_strRuleShrinkWeeklyName)
			Return m_objRuleShrinkWeekly.Name
		End Get
	End Property
	Public ReadOnly Property RuleShrinkDaily() As String
		Get
			' Same lazy pattern. Each property resolves independently, so reading one does not
			' query the others.
			If m_objRuleShrinkDaily Is Nothing Then m_objRuleShrinkDaily = New DefaultRuleName(m_objServer, c_strRuleShrinkDailyName)
			Return m_objRuleShrinkDaily.Name
		End Get
	End Property
	Public ReadOnly Property RuleStatisticsDaily() As String
		Get
			If m_objRuleStatisticsDaily Is Nothing Then m_objRuleStatisticsDaily = New DefaultRuleName(m_objServer, c_strRuleStatisticsDailyName)
			Return m_objRuleStatisticsDaily.Name
		End Get
	End Property
	Public ReadOnly Property RuleBackupDataDaily() As String
		Get
			If m_objRuleBackupDataDaily Is Nothing Then m_objRuleBackupDataDaily = New DefaultRuleName(m_objServer, c_strRuleBackupDataDailyName)
			Return m_objRuleBackupDataDaily.Name
		End Get
	End Property
	Public ReadOnly Property RuleBackupDataWeekly() As String
		Get
			If m_objRuleBackupDataWeekly Is Nothing Then m_objRuleBackupDataWeekly = New DefaultRuleName(m_objServer, c_strRuleBackupDataWeeklyName)
			Return m_objRuleBackupDataWeekly.Name
		End Get
	End Property
	Public ReadOnly Property RuleBackupDataArchive() As String
		Get
			If m_objRuleBackupDataArchiveName Is Nothing Then m_objRuleBackupDataArchiveName = New DefaultRuleName(m_objServer, c_strRuleBackupDataArchiveName)
			Return m_objRuleBackupDataArchiveName.Name
		End Get
	End Property
	Public ReadOnly Property RuleSB1Files() As String
		Get
			If m_objRuleSB1Files Is Nothing Then m_objRuleSB1Files = New DefaultRuleName(m_objServer, c_strRuleSB1FilesName)
			Return m_objRuleSB1Files.Name
		End Get
	End Property

	''' <summary>
	''' Uses the same pattern as above; only the suffix constant and cache slot differ.
	''' </summary>
	Public ReadOnly Property RuleBackupLogDaily() As String
		Get
			If m_objRuleBackupLogDaily Is Nothing Then m_objRuleBackupLogDaily = New DefaultRuleName(m_objServer, c_strRuleBackupLogDailyName)
			Return m_objRuleBackupLogDaily.Name
		End Get
	End Property

	Public ReadOnly Property RuleBackupDiffDailyOnce() As String
		Get
			If m_objRuleBackupDiffDailyOnce Is Nothing Then m_objRuleBackupDiffDailyOnce = New DefaultRuleName(m_objServer, c_strRuleBackupDiffDailyOnceName)
			Return m_objRuleBackupDiffDailyOnce.Name
		End Get
	End Property

	Public ReadOnly Property RuleBackupDiffDaily() As String
		Get
			If m_objRuleBackupDiffDaily Is Nothing Then m_objRuleBackupDiffDaily = New DefaultRuleName(m_objServer, c_strRuleBackupDiffDailyName)
			Return m_objRuleBackupDiffDaily.Name
		End Get
	End Property

	Public ReadOnly Property RuleIntegrityWeekly() As String
		Get
			If m_objRuleIntegrityWeekly Is Nothing Then m_objRuleIntegrityWeekly = New DefaultRuleName(m_objServer, c_strRuleIntegrityWeeklyName)
			Return m_objRuleIntegrityWeekly.Name
		End Get
	End Property

	' Constructor. No! default constructor because user
	' Should never create one.
	Public Sub New(ByRef objServer As SQLServer)
		' Stored first because CreateDefaultRules reads the name properties, and each of them
		' builds its DefaultRuleName from this server.
		m_objServer = objServer
		' Resolves all fifteen names here, each at most one query. Construction therefore costs up
		' to fifteen round trips. DefaultRuleName catches its own failures, so a name that cannot
		' be read falls back to the new-prefix default rather than stopping construction.
		CreateDefaultRules()
	End Sub

	' Required accessors
	Private ReadOnly Property Server() As SQLServer
		Get
			Return m_objServer
		End Get
	End Property

	' Property accessors that return the by name
	Public Default ReadOnly Property Item(ByVal strRuleName As String) As DefaultRule
		Get
			Dim objRule As DefaultRule

			' Linear scan in insertion order; the first rule whose Name equals the argument wins,
			' and Nothing means no match. Names in the list are the resolved full names, so pass a
			' value taken from one of the Rule properties rather than a bare suffix such as
			' "SHRINK DAILY".
			For Each objRule In List
				If objRule.Name = strRuleName Then Return objRule
			Next
			Return Nothing
		End Get
	End Property

	Private Sub CreateDefaultRules()
		' Fixed order, which is also the order Item scans and enumeration sees. The two Properties
		' rules carry one required version, the two shrink rules another, and the rest share a
		' third.
		Add(RuleBackupDataArchive, "RULE_BACKUP_DATA_ARCHIVE.sql", MaintenanceRule.RuleCategoryEnum.Backup, &H708)
		Add(RuleBackupDataDaily, "RULE_BACKUP_DATA_DAILY.sql", MaintenanceRule.RuleCategoryEnum.Backup, &H708)
		Add(RuleBackupDataWeekly, "RULE_BACKUP_DATA_WEEKLY.sql", MaintenanceRule.RuleCategoryEnum.Backup, &H708)
		Add(RuleBackupDiffDaily, "RULE_BACKUP_DIFF_DAILY.sql", MaintenanceRule.RuleCategoryEnum.Backup, &H708)
		Add(RuleBackupDiffDailyOnce, "RULE_BACKUP_DIFF_DAILY_ONCE.sql", MaintenanceRule.RuleCategoryEnum.Backup, &H708)
		Add(RuleBackupLogDaily, "RULE_BACKUP_LOG_DAILY.sql", MaintenanceRule.RuleCategoryEnum.Backup, &H708)
		Add(RulePropertiesFull, "RULE_PROP_FULL.sql", MaintenanceRule.RuleCategoryEnum.Properties, &H70F)
		Add(RulePropertiesSimple, "RULE_PROP_SIMPLE.sql", MaintenanceRule.RuleCategoryEnum.Properties, &H70F)
		Add(RuleReindexMonthly, "RULE_REINDEX_MONTHLY.sql", MaintenanceRule.RuleCategoryEnum.Optimization, &H708)
		Add(RuleReindexWeekly, "RULE_REINDEX_WEEKLY.sql", MaintenanceRule.RuleCategoryEnum.Optimization, &H708)
		Add(RuleShrinkDaily, "RULE_SHRINK_DAILY.sql", MaintenanceRule.RuleCategoryEnum.Optimization, &H710)
		Add(RuleShrinkWeekly, "RULE_SHRINK_WEEKLY.sql", MaintenanceRule.RuleCategoryEnum.Optimization, &H710)
		Add(RuleStatisticsDaily, "RULE_STATISTICS_DAILY.sql", MaintenanceRule.RuleCategoryEnum.Optimization, &H708)
		Add(RuleSB1Files, "RULE_USR_SB1.sql", MaintenanceRule.RuleCategoryEnum.UserDefined, &H708)
           ' Listed last although it is an Optimization rule, so it follows the UserDefined entry
           ' in scan order.
           Add(RuleIntegrityWeekly, "RULE_INTEGRITY_WEEKLY.sql", MaintenanceRule.RuleCategoryEnum.Optimization, &H708)

       End Sub

	Private Sub Add(ByVal strRuleName As String, ByVal strRuleResource As String, ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum, ByVal intRequiredVersion As Integer)
		' DefaultRule's constructor takes the category before the resource file, so the arguments
		' are reordered here.
		List.Add(New DefaultRule(m_objServer, strRuleName, enuRuleCategory, strRuleResource, intRequiredVersion))
	End Sub
End Class
