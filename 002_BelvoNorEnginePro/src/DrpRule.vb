Imports System.Collections.Generic
Imports BelvoNor.Engine.Base


''' <summary>
''' drp rule class
''' </summary>
Public Class DrpRule

#Region "constants"

	''' <summary>
	''' drp job name prefix
	''' </summary>
	Public Const c_strDrpJobNamePrefix As String = "BelvoNor DRP: "

	''' <summary>
	''' drp job schedule name prefix
	''' </summary>
	Private Const c_strDrpJobScheduleNamePrefix As String = "BelvoNor DRP Schedule: "

	''' <summary>
	''' drp job step name prefix
	''' </summary>
	Private Const c_strDrpJobStepNamePrefix As String = "BelvoNor DRP Step: "

	''' <summary>
	''' drp job step monitor name
	''' </summary>
	Private Const c_strDrpJobStepMonitorName As String = "BelvoNor DRP Step Monitor"

	''' <summary>
	''' drp job category
	''' </summary>
	Private Const c_strDrpJobCategory As String = "BelvoNor - Disaster Recovery"

#End Region


#Region "enum"

	''' <summary>
	''' drp type
	''' </summary>
	Public Enum DrpTypeEnum
		''' <summary>
		''' enables destination server to pull database from source server
		''' </summary>
		PULL = 0

		''' <summary>
		''' enables source server to push database to destination server
		''' </summary>
		PUSH = 1
	End Enum

	''' <summary>
	''' drp backup type
	''' </summary>
	Public Enum DrpBackupTypeEnum
		''' <summary>
		''' use the data backup
		''' </summary>
		DATA = 0

		''' <summary>
		''' use the log backup
		''' </summary>
		LOG = 1

		''' <summary>
		''' use the inc_diff backup
		''' </summary>
		DIFF = 2
	End Enum

	''' <summary>
	''' drp backup options if push type
	''' </summary>
	Public Enum DrpPushBackupTypeEnum

		''' <summary>
		''' dont force backup, use latest available backup that meets the rule criteria
		''' </summary>
		ExistingOnly = 0

		''' <summary>
		''' init new backup and wait for completion if no backup that meets the rule criteria exists
		''' </summary>
		ForceIfNeeded = 1

		''' <summary>
		''' always init new backup
		''' </summary>
		ForceAlways = 2

	End Enum

#End Region


#Region "data members"

	''' <summary>
	''' These fields reflect the values last given to the constructor or last written by Save.
	''' </summary>
	Private m_objServer As SQLServer
	Private m_intDrpRuleId As Integer
	Private m_strDrpRuleName As String
	Private m_bolDrpRuleEnabled As Boolean
	Private m_strSourceServerName As String
	Private m_colSourceDatabases As DrpRuleSourceDatabaseCollection
	Private m_colDestinationServers As DrpRuleDestinationServerCollection
	Private m_strDestinationDatabaseNameSuffix As String
	Private m_enuDrpType As DrpTypeEnum
	Private m_enuDrpBackupType As DrpBackupTypeEnum
	Private m_enuDrpPushBackupType As DrpPushBackupTypeEnum
	Private m_strForceBackupLocation As String
	Private m_intForceBackupExpirationDays As Integer
	Private m_bolInitiateFullBackupIfNeeded As Boolean
	''' <summary>
	''' The schedule values are stored and passed to SqlJobSchedule and the table unchanged.
	''' Nothing here checks their ranges.
	''' </summary>
	Private m_intFreqType As Integer
	Private m_intFreqInterval As Integer
	Private m_intFreqSubdayType As Integer
	Private m_intFreqSubdayInterval As Integer
	Private m_intFreqRelativeInterval As Integer
	Private m_intFreqRecurrenceFactor As Integer
	Private m_intActiveStartDate As Integer
	Private m_intActiveEndDate As Integer
	Private m_intActiveStartTime As Integer
	Private m_intActiveEndTime As Integer

#End Region


	''' <summary>
	''' constructor
	''' </summary>
	''' <param name="objServer">server object</param>
	Public Sub New(ByRef objServer As SQLServer, _
					ByVal intDrpRuleId As Integer, _
					ByVal strDrpRuleName As String, _
					ByVal bolDrpRuleEnabled As Boolean, _
					ByVal strSourceServerName As String, _
					ByVal strDestinationDatabaseNameSuffix As String, _
					ByVal enuDrpType As DrpTypeEnum, _
					ByVal enuDrpBackupType As DrpBackupTypeEnum, _
					ByVal enuDrpPushBackupType As DrpPushBackupTypeEnum, _
					ByVal strForceBackupLocation As String, _
					ByVal intForceBackupExpirationDays As Integer, _
					ByVal bolInitiateFullBackupIfNeeded As Boolean, _
					ByVal intFreqType As Integer, _
					ByVal intFreqInterval As Integer, _
					ByVal intFreqSubdayType As Integer, _
					ByVal intFreqSubdayInterval As Integer, _
					ByVal intFreqRelativeInterval As Integer, _
					ByVal intFreqRecurrenceFactor As Integer, _
					ByVal intActiveStartDate As Integer, _
					ByVal intActiveEndDate As Integer, _
					ByVal intActiveStartTime As Integer, _
					ByVal intActiveEndTime As Integer)
		' The source database and destination server collections are not loaded here. They are
		' built on first access.
		m_objServer = objServer
		m_intDrpRuleId = intDrpRuleId
		m_strDrpRuleName = strDrpRuleName
		m_bolDrpRuleEnabled = bolDrpRuleEnabled
		m_strSourceServerName = strSourceServerName
		m_strDestinationDatabaseNameSuffix = strDestinationDatabaseNameSuffix
		m_enuDrpType = enuDrpType
		m_enuDrpBackupType = enuDrpBackupType
		m_enuDrpPushBackupType = enuDrpPushBackupType
		m_strForceBackupLocation = strForceBackupLocation
		m_intForceBackupExpirationDays = intForceBackupExpirationDays
		m_bolInitiateFullBackupIfNeeded = bolInitiateFullBackupIfNeeded
		m_intFreqType = intFreqType
		m_intFreqInterval = intFreqInterval
		m_intFreqSubdayType = intFreqSubdayType
		m_intFreqSubdayInterval = intFreqSubdayInterval
		m_intFreqRelativeInterval = intFreqRelativeInterval
		m_intFreqRecurrenceFactor = intFreqRecurrenceFactor
		m_intActiveStartDate = intActiveStartDate
		m_intActiveEndDate = intActiveEndDate
		m_intActiveStartTime = intActiveStartTime
		m_intActiveEndTime = intActiveEndTime
	End Sub

#Region "properties"

	''' <summary>
	''' server
	''' </summary>
	Private ReadOnly Property Server() As SQLServer
		Get
			Return m_objServer
		End Get
	End Property

	''' <summary>
	''' drp rule id
	''' </summary>
	Public ReadOnly Property Id() As Integer
		Get
			Return m_intDrpRuleId
		End Get
	End Property

	''' <summary>
	''' drp rule name
	''' </summary>
	Public ReadOnly Property Name() As String
		Get
			Return m_strDrpRuleName
		End Get
	End Property

	''' <summary>
	''' drp rule enabled
	''' </summary>
	Public Property Enabled() As Boolean
		Get
			Return m_bolDrpRuleEnabled
		End Get
		Set(ByVal bolDrpRuleEnabled As Boolean)
			' Changing Enabled saves at once, with every other field at its current value. The
			' privilege check runs here and again inside Save.
			Me.Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DisasterRecoveryManager, True)
			Me.Save(Me.Name, _
						bolDrpRuleEnabled, _
						Me.SourceServer, _
						Me.DestinationDatabaseNameSuffix, _
						Me.Type, _
						Me.BackupType, _
						Me.PushBackupType, _
						Me.ForceBackupLocation, _
						Me.ForceBackupExpirationDays, _
						Me.InitiateFullBackupIfNeeded, _
						Me.FreqType, _
						Me.FreqInterval, _
						Me.FreqSubdayType, _
						Me.FreqSubdayInterval, _
						Me.FreqRelativeInterval, _
						Me.FreqRecurrenceFactor, _
						Me.ActiveStartDate, _
						Me.ActiveEndDate, _
						Me.ActiveStartTime, _
						Me.ActiveEndTime _
			)
		End Set
	End Property

	''' <summary>
	''' drp rule source server
	''' </summary>
	Public ReadOnly Property SourceServer() As String
		Get
			Return m_strSourceServerName
		End Get
	End Property

	''' <summary>
	''' drp rule source databases
	''' </summary>
	Public ReadOnly Property SourceDatabases() As DrpRuleSourceDatabaseCollection
		Get
			' The collection is built on first access from the server and rule id. The same
			' instance is returned on later reads.
			If m_colSourceDatabases Is Nothing Then
				m_colSourceDatabases = New DrpRuleSourceDatabaseCollection(Me.Server, Me.Id)
			End If
			Return m_colSourceDatabases
		End Get
	End Property

	''' <summary>
	''' drp rule destination servers
	''' </summary>
	Public ReadOnly Property DestinationServers() As DrpRuleDestinationServerCollection
		Get
			' The collection is built on first access from the server and rule id. The same
			' instance is returned on later reads.
			If m_colDestinationServers Is Nothing Then
				m_colDestinationServers = New DrpRuleDestinationServerCollection(Me.Server, Me.Id)
			End If
			Return m_colDestinationServers
		End Get
	End Property

	''' <summary>
	''' drp rule destination database name suffix
	''' </summary>
	Public ReadOnly Property DestinationDatabaseNameSuffix() As String
		Get
			Return m_strDestinationDatabaseNameSuffix
		End Get
	End Property

	''' <summary>
	''' drp rule type
	''' </summary>
	Public ReadOnly Property Type() As DrpTypeEnum
		Get
			Return m_enuDrpType
		End Get
	End Property

	''' <summary>
	''' drp rule backup type
	''' </summary>
	Public ReadOnly Property BackupType() As DrpBackupTypeEnum
		Get
			Return m_enuDrpBackupType
		End Get
	End Property

	''' <summary>
	''' drp rule push backup type
	''' </summary>
	Public ReadOnly Property PushBackupType() As DrpPushBackupTypeEnum
		Get
			Return m_enuDrpPushBackupType
		End Get
	End Property

	''' <summary>
	''' drp rule force backup location
	''' </summary>
	Public ReadOnly Property ForceBackupLocation() As String
		Get
			Return m_strForceBackupLocation
		End Get
	End Property

	''' <summary>
	''' drp rule force backup expiration days
	''' </summary>
	Public ReadOnly Property ForceBackupExpirationDays() As Integer
		Get
			Return m_intForceBackupExpirationDays
		End Get
	End Property

	''' <summary>
	''' drp rule initiate full backup if needed
	''' </summary>
	Public ReadOnly Property InitiateFullBackupIfNeeded() As Boolean
		Get
			Return m_bolInitiateFullBackupIfNeeded
		End Get
	End Property

	''' <summary>
	''' drp rule freqtype
	''' </summary>
	Public ReadOnly Property FreqType() As Integer
		Get
			Return m_intFreqType
		End Get
	End Property

	''' <summary>
	''' drp rule freqinterval
	''' </summary>
	Public ReadOnly Property FreqInterval() As Integer
		Get
			Return m_intFreqInterval
		End Get
	End Property

	''' <summary>
	''' drp rule freqsubdaytype
	''' </summary>
	Public ReadOnly Property FreqSubdayType() As Integer
		Get
			Return m_intFreqSubdayType
		End Get
	End Property

	''' <summary>
	''' drp rule freqsubdayinterval
	''' </summary>
	Public ReadOnly Property FreqSubdayInterval() As Integer
		Get
			Return m_intFreqSubdayInterval
		End Get
	End Property

	''' <summary>
	''' drp rule freqrelativeinterval
	''' </summary>
	Public ReadOnly Property FreqRelativeInterval() As Integer
		Get
			Return m_intFreqRelativeInterval
		End Get
	End Property

	''' <summary>
	''' drp rule freqrecurrencefactor
	''' </summary>
	Public ReadOnly Property FreqRecurrenceFactor() As Integer
		Get
			Return m_intFreqRecurrenceFactor
		End Get
	End Property

	''' <summary>
	''' drp rule activestartdate
	''' </summary>
	Public ReadOnly Property ActiveStartDate() As Integer
		Get
			Return m_intActiveStartDate
		End Get
	End Property

	''' <summary>
	''' drp rule activeenddate
	''' </summary>
	Public ReadOnly Property ActiveEndDate() As Integer
		Get
			Return m_intActiveEndDate
		End Get
	End Property

	''' <summary>
	''' drp rule activestarttime
	''' </summary>
	Public ReadOnly Property ActiveStartTime() As Integer
		Get
			Return m_intActiveStartTime
		End Get
	End Property

	''' <summary>
	''' drp rule activeendtime
	''' </summary>
	Public ReadOnly Property ActiveEndTime() As Integer
		Get
			Return m_intActiveEndTime
		End Get
	End Property

#End Region


#Region "methods"

	''' <summary>
	''' save current drp rule data
	''' </summary>
	Public Sub Save()
		Me.Save(Me.Name, _
					Me.Enabled, _
					Me.SourceServer, _
					Me.DestinationDatabaseNameSuffix, _
					Me.Type, _
					Me.BackupType, _
					Me.PushBackupType, _
					Me.ForceBackupLocation, _
					Me.ForceBackupExpirationDays, _
					Me.InitiateFullBackupIfNeeded, _
					Me.FreqType, _
					Me.FreqInterval, _
					Me.FreqSubdayType, _
					Me.FreqSubdayInterval, _
					Me.FreqRelativeInterval, _
					Me.FreqRecurrenceFactor, _
					Me.ActiveStartDate, _
					Me.ActiveEndDate, _
					Me.ActiveStartTime, _
					Me.ActiveEndTime _
		)
	End Sub

	''' <summary>
	''' save current drp rule data
	''' </summary>
	Public Sub Save(ByVal strDrpRuleName As String, _
					ByVal bolDrpRuleEnabled As Boolean, _
					ByVal strSourceServerName As String, _
					ByVal strDestinationDatabaseNameSuffix As String, _
					ByVal enuDrpType As DrpTypeEnum, _
					ByVal enuDrpBackupType As DrpBackupTypeEnum, _
					ByVal enuDrpPushBackupType As DrpPushBackupTypeEnum, _
					ByVal strForceBackupLocation As String, _
					ByVal intForceBackupExpirationDays As Integer, _
					ByVal bolInitiateFullBackupIfNeeded As Boolean, _
					ByVal intFreqType As Integer, _
					ByVal intFreqInterval As Integer, _
					ByVal intFreqSubdayType As Integer, _
					ByVal intFreqSubdayInterval As Integer, _
					ByVal intFreqRelativeInterval As Integer, _
					ByVal intFreqRecurrenceFactor As Integer, _
					ByVal intActiveStartDate As Integer, _
					ByVal intActiveEndDate As Integer, _
					ByVal intActiveStartTime As Integer, _
					ByVal intActiveEndTime As Integer _
		)
		' The privilege check runs before anything is compared or written.
		Me.Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DisasterRecoveryManager, True)

		Dim strSqlQuery As String = ""

		' A query runs only if at least one value differs from the current fields. Otherwise
		' nothing is written and no field changes. Or evaluates every comparison. Under VB
		' string rules, Nothing equals "", so changing one to the other alone does not trigger
		' a write.
		If (strDrpRuleName <> Me.Name) Or _
					(bolDrpRuleEnabled <> Me.Enabled) Or _
					(strSourceServerName <> Me.SourceServer) Or _
					(strDestinationDatabaseNameSuffix <> Me.DestinationDatabaseNameSuffix) Or _
					(enuDrpType <> Me.Type) Or _
					(enuDrpBackupType <> Me.BackupType) Or _
					(enuDrpPushBackupType <> Me.PushBackupType) Or _
					(strForceBackupLocation <> Me.ForceBackupLocation) Or _
					(intForceBackupExpirationDays <> Me.ForceBackupExpirationDays) Or _
					(bolInitiateFullBackupIfNeeded <> Me.InitiateFullBackupIfNeeded) Or _
					(intFreqType <> Me.FreqType) Or _
					(intFreqInterval <> Me.FreqInterval) Or _
					(intFreqSubdayType <> Me.FreqSubdayType) Or _
					(intFreqSubdayInterval <> Me.FreqSubdayInterval) Or _
					(intFreqRelativeInterval <> Me.FreqRelativeInterval) Or _
					(intFreqRecurrenceFactor <> Me.FreqRecurrenceFactor) Or _
					(intActiveStartDate <> Me.ActiveStartDate) Or _
					(intActiveEndDate <> Me.ActiveEndDate) Or _
					(intActiveStartTime <> Me.ActiveStartTime) Or _
					(intActiveEndTime <> Me.ActiveEndTime) _
					Then
			' Every string value has its single quotes doubled and is sent as an N'' literal.
			' For example, Rule 'A' becomes N'Rule ''A'''. Enums and integers are written as
			' plain numbers. Replace is called on each string, so none of them may be Nothing.
			strSqlQuery = "UPDATE sqlmanage..EZMPR_DRP_RULE" & _
							" SET" & _
							" drp_rule_name = N'" & strDrpRuleName.Replace("'", "''") & "'" & _
							", enabled = " & BooleanToBit(bolDrpRuleEnabled) & _
							", source_server_name = N'" & strSourceServerName.Replace("'", "''") & "'" & _
							", destination_name_suffix = N'" & strDestinationDatabaseNameSuffix.Replace("'", "''") & "'" & _
							", drp_type = " & CInt(enuDrpType) & _
							", drp_backup_type = " & CInt(enuDrpBackupType) & _
							", drp_push_backup_type = " & CInt(enuDrpPushBackupType) & _
							", force_backup_location = N'" & strForceBackupLocation.Replace("'", "''") & "'" & _
							", force_backup_expiration_days = " & intForceBackupExpirationDays & _
							", full_backup_if_needed = " & BooleanToBit(bolInitiateFullBackupIfNeeded) & _
							", freq_type = " & intFreqType & _
							", freq_interval = " & intFreqInterval & _
							", freq_subday_type = " & intFreqSubdayType & _
							", freq_subday_interval = " & intFreqSubdayInterval & _
							", freq_relative_interval = " & intFreqRelativeInterval & _
							", freq_recurrence_factor = " & intFreqRecurrenceFactor & _
							", active_start_date = " & intActiveStartDate & _
							", active_end_date = " & intActiveEndDate & _
							", active_start_time = " & intActiveStartTime & _
							", active_end_time = " & intActiveEndTime & _
							" WHERE [id] = " & Me.Id.ToString()
			Me.Server.Query.ExecuteNonQuery(strSqlQuery, 60, "", Nothing)

			' Fields are copied only after ExecuteNonQuery returns. If the update throws, the
			' object keeps its previous values.
			m_strDrpRuleName = strDrpRuleName
			m_bolDrpRuleEnabled = bolDrpRuleEnabled
			m_strSourceServerName = strSourceServerName
			m_strDestinationDatabaseNameSuffix = strDestinationDatabaseNameSuffix
			m_enuDrpType = enuDrpType
			m_enuDrpBackupType = enuDrpBackupType
			m_enuDrpPushBackupType = enuDrpPushBackupType
			m_strForceBackupLocation = strForceBackupLocation
			m_intForceBackupExpirationDays = intForceBackupExpirationDays
			m_bolInitiateFullBackupIfNeeded = bolInitiateFullBackupIfNeeded
			m_intFreqType = intFreqType
			m_intFreqInterval = intFreqInterval
			m_intFreqSubdayType = intFreqSubdayType
			m_intFreqSubdayInterval = intFreqSubdayInterval
			m_intFreqRelativeInterval = intFreqRelativeInterval
			m_intFreqRecurrenceFactor = intFreqRecurrenceFactor
			m_intActiveStartDate = intActiveStartDate
			m_intActiveEndDate = intActiveEndDate
			m_intActiveStartTime = intActiveStartTime
			m_intActiveEndTime = intActiveEndTime

		End If

	End Sub

	''' <summary>
	''' remove drp rule
	''' </summary>
	Public Sub Remove()
		' Each destination server and each source database is removed first. The rule row is
		' deleted last.
		Me.Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DisasterRecoveryManager, True)

		Dim objDrpRuleDestinationServer As DrpRuleDestinationServer
		For Each objDrpRuleDestinationServer In Me.DestinationServers.Values
			objDrpRuleDestinationServer.Remove()
		Next

		Dim objDrpRuleSourceDatabase As DrpRuleSourceDatabase
		For Each objDrpRuleSourceDatabase In Me.SourceDatabases.Values
			objDrpRuleSourceDatabase.Remove()
		Next

		Me.Server.Query.ExecuteNonQuery("DELETE sqlmanage..EZMPR_DRP_RULE WHERE [id] = " & Me.Id.ToString, 60, "", Nothing)
	End Sub

	''' <summary>
	''' create or update the rule's sql agent job: for PULL on each destination server, one step per
	''' source database restoring its backups; for PUSH on the source server, one step per source
	''' database and destination server. Steps the rule no longer has are removed.
	''' </summary>
	Public Sub AttachJob()
		Me.Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DisasterRecoveryManager, True)

		Dim objSourceServer As SQLServer = Me.Server.ServerCollection.Servers(Me.SourceServer)
		Dim colSteps As Dictionary(Of String, String)
		If Me.Type = DrpTypeEnum.PUSH Then
			colSteps = New Dictionary(Of String, String)
			For Each objDatabase As DrpRuleSourceDatabase In Me.SourceDatabases.Values
				For Each objDestination As DrpRuleDestinationServer In Me.DestinationServers.Values
					Dim objDestinationServer As SQLServer = Me.Server.ServerCollection.Servers(objDestination.Name)
					If objDestinationServer.SqlAuthentication Then
						colSteps.Add(Me.StepName(objDatabase.Name, objDestination.Name), Me.StepCommand(objDatabase.Name, objDestination.Name, False, objDestinationServer.UserNameEncrypted, objDestinationServer.UserPasswordEncrypted))
					Else
						colSteps.Add(Me.StepName(objDatabase.Name, objDestination.Name), Me.StepCommand(objDatabase.Name, objDestination.Name, True))
					End If
				Next
			Next
			AttachJob(objSourceServer, colSteps)
		Else
			For Each objDestination As DrpRuleDestinationServer In Me.DestinationServers.Values
				colSteps = New Dictionary(Of String, String)
				For Each objDatabase As DrpRuleSourceDatabase In Me.SourceDatabases.Values
					colSteps.Add(Me.StepName(objDatabase.Name, objDestination.Name), Me.StepCommand(objDatabase.Name, objSourceServer.Databases.Item(objDatabase.Name).CompatibilityLevel, objDatabase.BackupFolderData, objDatabase.BackupFolderLog, objDatabase.BackupFolderDiff))
				Next
				AttachJob(Me.Server.ServerCollection.Servers(objDestination.Name), colSteps)
			Next
		End If
	End Sub

	''' <summary>
	''' the job with the given steps (name, command), its description and its schedule on one server
	''' </summary>
	Private Sub AttachJob(ByVal objServer As SQLServer, ByVal colSteps As Dictionary(Of String, String))
		objServer.VerifyActivation()

		If Not objServer.Agent.IsJobExists(Me.JobName) Then
			objServer.Agent.SqlJobs.AddJobSecure(Me.JobName, Me.Enabled, Me.JobDescription, Me.JobCategory, "", 1)
		End If
		Dim objJob As SqlJob = objServer.Agent.SqlJobs.Job(Me.JobName)

		' each step goes on to the next one, so one database's failure leaves the others copied
		For Each strStepName As String In colSteps.Keys
			Dim objStep As SqlJobStep = objJob.Steps.Step(strStepName)
			If objStep Is Nothing Then
				objJob.Steps.AddStepSecure(strStepName, SqlJobStep.StepSubSystemEnum.TSQL, colSteps(strStepName), SqlJobStep.OnStepActionEnum.GoToNextStep, 0, SqlJobStep.OnStepActionEnum.GoToNextStep, 0, "master", "", 0, 0, 0)
			Else
				objStep.UpdateJobStepSecure(strStepName, SqlJobStep.StepSubSystemEnum.TSQL, "master", colSteps(strStepName), 0, SqlJobStep.OnStepActionEnum.GoToNextStep, 0, SqlJobStep.OnStepActionEnum.GoToNextStep, 0, 0)
			End If
		Next
		For Each objStep As SqlJobStep In objJob.Steps
			If Not Me.IsStepNameValid(objStep.Name) Then objStep.DeleteSecure()
		Next
		objJob.UpdateJobSecure(Me.JobName, Me.Enabled, Me.JobDescription, 1, Me.JobCategory)

		For Each objSchedule As SqlJobSchedule In objJob.Schedules
			objSchedule.DeleteSecure()
		Next
		objJob.Schedules.AddScheduleSecure(Me.ScheduleName, True, Me.FreqType, Me.FreqInterval, Me.FreqSubdayType, Me.FreqSubdayInterval, Me.FreqRelativeInterval, Me.FreqRecurrenceFactor, Me.ActiveStartDate, Me.ActiveEndDate, Me.ActiveStartTime, Me.ActiveEndTime)
	End Sub

	''' <summary>
	''' remove the rule's job from the source and destination servers
	''' </summary>
	Public Sub DetachJob()
		Me.Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DisasterRecoveryManager, True)

		Dim colServerNames As New List(Of String)(Me.DestinationServers.Keys)
		colServerNames.Add(Me.SourceServer)
		For Each strServerName As String In colServerNames
			If Me.Server.ServerCollection.Servers.ContainsKey(strServerName) Then
				Dim objServer As SQLServer = Me.Server.ServerCollection.Servers(strServerName)
				If objServer.Agent.IsJobExists(Me.JobName) Then objServer.Agent.SqlJobs.Job(Me.JobName).DeleteSecure()
			End If
		Next
	End Sub

	''' <summary>
	''' job name for drp rule
	''' </summary>
	Public ReadOnly Property JobName() As String
		Get
			' The job name follows the rule name, so renaming the rule changes the name built
			' here. For example, a rule named Nightly gives "BelvoNor DRP: Nightly".
			Return (c_strDrpJobNamePrefix & Me.Name)
		End Get
	End Property

	''' <summary>
	''' job description
	''' </summary>
	Public ReadOnly Property JobDescription() As String
		Get
			Dim strJobDescription As String

			strJobDescription = "BelvoNor DRP job for copy database"
			' Reading Count loads the source database collection if it has not been loaded
			' yet. The plural "s" is added only when there is more than one database.
			If Me.SourceDatabases.Count > 1 Then
				strJobDescription += "s"
			End If
			strJobDescription += " "

			Dim strDB As String = ""
			Dim objDB As DrpRuleSourceDatabase

			' A separator is added only between names. For example, Sales and Stock on server
			' SRC to servers A and B gives "...copy databases Sales, Stock from server SRC to
			' servers A, B". With no databases the list is empty, leaving two spaces.
			For Each objDB In Me.SourceDatabases.Values
				If strDB <> "" Then
					strDB += ", "
				End If
				strDB += objDB.Name
			Next
			strJobDescription += strDB
			strJobDescription += " from server " & Me.SourceServer & " to server"
			If Me.DestinationServers.Count > 1 Then
				strJobDescription += "s"
			End If
			strJobDescription += " "

			Dim strDestinationServer As String = ""
			Dim objDestinationServer As DrpRuleDestinationServer
			For Each objDestinationServer In Me.DestinationServers.Values
				If strDestinationServer <> "" Then
					strDestinationServer += ", "
				End If
				strDestinationServer += objDestinationServer.Name
			Next

			strJobDescription += strDestinationServer

			Return strJobDescription
		End Get
	End Property

	''' <summary>
	''' job category
	''' </summary>
	Public ReadOnly Property JobCategory() As String
		Get
			Return c_strDrpJobCategory
		End Get
	End Property

	''' <summary>
	''' job schedule name
	''' </summary>
	Public ReadOnly Property ScheduleName() As String
		Get
			' Like JobName, this changes whenever the rule is renamed.
			Return (c_strDrpJobScheduleNamePrefix & Me.Name)
		End Get
	End Property

	''' <summary>
	''' job step monitor name
	''' </summary>
	Public ReadOnly Property StepMonitorName() As String
		Get
			Return c_strDrpJobStepMonitorName
		End Get
	End Property

	''' <summary>
	''' job step name
	''' </summary>
	Default Public ReadOnly Property StepName(ByVal strSourceDatabaseName As String, _
										ByVal strDestinationServerName As String _
	) As String
		Get
			' The destination server comes before the database, although the parameters are in
			' the opposite order. For example, database Sales on server DEST1 gives "BelvoNor
			' DRP Step: DEST1: Sales". Step validity is checked by rebuilding this text, so
			' any format change must match existing job steps.
			Return c_strDrpJobStepNamePrefix & strDestinationServerName & ": " & strSourceDatabaseName
		End Get
	End Property

	''' <summary>
	''' schedule description text
	''' </summary>
	Public ReadOnly Property ScheduleDescription() As String
		Get
			' The description is rebuilt from the current schedule fields on every read.
			Dim objScheduleData As SqlJobSchedule
			objScheduleData = New SqlJobSchedule( _
											Me.FreqType, _
											Me.FreqInterval, _
											Me.FreqSubdayType, _
											Me.FreqSubdayInterval, _
											Me.FreqRelativeInterval, _
											Me.FreqRecurrenceFactor, _
											Me.ActiveStartDate, _
											Me.ActiveEndDate, _
											Me.ActiveStartTime, _
											Me.ActiveEndTime _
			)

			Return objScheduleData.Description.ToString
		End Get
	End Property

	''' <summary>
	''' return a boolean value indicating if the given step name is valid for the rule
	''' </summary>
	''' <param name="strStepName">the step name</param>
	''' <returns>true if the given step name is valid</returns>
	Public Function IsStepNameValid(ByVal strStepName As String) As Boolean
		' The monitor name is tested only inside both loops. With no source databases or no
		' destination servers, this returns False even for the monitor step name.
		Dim objDrpRuleSourceDatabase As DrpRuleSourceDatabase
		For Each objDrpRuleSourceDatabase In Me.SourceDatabases.Values
			For Each objDrpRuleDestinationServer As DrpRuleDestinationServer In Me.DestinationServers.Values
				If (strStepName = Me.StepName(objDrpRuleSourceDatabase.Name, objDrpRuleDestinationServer.Name)) _
							Or _
							(strStepName = Me.StepMonitorName) _
				Then
					Return True
				End If
			Next
		Next

		Return False
	End Function

	''' <summary>
	''' return job step command
	''' </summary>
	''' <param name="strSourceDatabase">source database name</param>
	''' <param name="strDestinationServer">destination server</param>
	''' <param name="bolDestinationServerIntegratedSecurity">true if destination server uses integrated security</param>
	''' <param name="strDestinationServerUserNameEncrypted">encrypted destination server user name</param>
	''' <param name="strDestinationServerPasswordEncrypted">encrypted destination server password</param>
	Public Function StepCommand(ByVal strSourceDatabase As String, _
									ByVal strDestinationServer As String, _
									ByVal bolDestinationServerIntegratedSecurity As Boolean, _
									Optional ByVal strDestinationServerUserNameEncrypted As String = "", _
									Optional ByVal strDestinationServerPasswordEncrypted As String = "") As String
		' This overload, which takes destination server details, builds the push command. The
		' overload taking backup folders builds the pull command.
		Return DrpPushStepCommand(strSourceDatabase, _
									strDestinationServer, _
									bolDestinationServerIntegratedSecurity, _
									strDestinationServerUserNameEncrypted, _
									strDestinationServerPasswordEncrypted)
	End Function

	''' <summary>
	''' return drp job push step command
	''' </summary>
	Private Function DrpPushStepCommand(ByVal strSourceDatabase As String, _
											ByVal strDestinationServer As String, _
											ByVal bolDestinationServerIntegratedSecurity As Boolean, _
											Optional ByVal strDestinationServerUserNameEncrypted As String = "", _
											Optional ByVal strDestinationServerPasswordEncrypted As String = "") As String
		Dim strCommand As String
		Dim bolContinueOnForceBackupError As Boolean
		Dim bolWaitForCompletion As Boolean
		Dim enuDrpBackupType As BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum
		Dim enuDrpPushBackupType As DrpPushBackupTypeEnum = Me.PushBackupType

		'convert drp backup type to backup type
		Select Case Me.BackupType
			Case DrpBackupTypeEnum.DATA
				enuDrpBackupType = BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum.D
			Case DrpBackupTypeEnum.LOG
				enuDrpBackupType = BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum.L
			Case DrpBackupTypeEnum.DIFF
				enuDrpBackupType = BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum.I
		End Select

		' ExistingOnly gives 0 and 0, ForceIfNeeded gives 1 and 0, and ForceAlways gives 1 and
		' 1 for continue-on-error and wait-for-completion.
		bolContinueOnForceBackupError = ((enuDrpPushBackupType = DrpPushBackupTypeEnum.ForceIfNeeded) Or (enuDrpPushBackupType = DrpPushBackupTypeEnum.ForceAlways))
		bolWaitForCompletion = (enuDrpPushBackupType = DrpPushBackupTypeEnum.ForceAlways)

		' Arguments are positional and must stay in this order. The backup type goes as its
		' BackupTypeEnum name, such as BACKUP_LOG, not as a number. The ninth argument is
		' always 1. The user name and password are passed as given, changed only by quote
		' doubling.
		strCommand = "EXEC sqlmanage..EZMPS_DRP_SOURCE_SERVER " & _
						"N'" & strSourceDatabase.Replace("'", "''") & "', " & _
						"N'" & strDestinationServer.Replace("'", "''") & "', " & _
						"N'" & enuDrpBackupType.ToString & "', " & _
						"N'" & Me.DestinationDatabaseNameSuffix.Replace("'", "''") & "', " & BooleanToBit(Me.InitiateFullBackupIfNeeded) & ", " & _
						BooleanToBit(bolContinueOnForceBackupError) & ", " & _
						BooleanToBit(bolWaitForCompletion) & ", " & _
						"N'" & Me.ForceBackupLocation.Replace("'", "''") & "', " & _
						"1" & ", " & _
						CStr(Me.ForceBackupExpirationDays) & ", " & _
						BooleanToBit(bolDestinationServerIntegratedSecurity) & ", " & _
						"N'" & strDestinationServerUserNameEncrypted.Replace("'", "''") & "', " & _
						"N'" & strDestinationServerPasswordEncrypted.Replace("'", "''") & "'"
		Return strCommand
	End Function

	''' <summary>
	''' return job step command
	''' </summary>
	''' <param name="strSourceDatabaseName">source database</param>
	''' <param name="intSourceDatabaseCompatibilityLevel">source database compatibility level</param>
	''' <param name="strBackupFolderLog">backup folder log</param>
	''' <param name="strBackupFolderDiff">backup folder diff</param>
	Public Function StepCommand(ByVal strSourceDatabaseName As String _
									, ByVal intSourceDatabaseCompatibilityLevel As Integer _
									, ByVal strBackupFolderData As String _
									, ByVal strBackupFolderLog As String _
									, ByVal strBackupFolderDiff As String _
						) As String
		' This overload, which takes backup folders, builds the pull command for the
		' destination server.
		Return DrpPullStepCommand(strSourceDatabaseName, intSourceDatabaseCompatibilityLevel, strBackupFolderData, strBackupFolderLog, strBackupFolderDiff)
	End Function

	''' <summary>
	''' return drp job step command
	''' </summary>
	''' <param name="strSourceDatabaseName">source database</param>
	''' <param name="intSourceDatabaseCompatibilityLevel">source database compatibility level</param>
	''' <param name="strBackupFolderLog">backup folder log</param>
	''' <param name="strBackupFolderDiff">backup folder diff</param>
	Private Function DrpPullStepCommand(ByVal strSourceDatabaseName As String _
									, ByVal intSourceDatabaseCompatibilityLevel As Integer _
									, ByVal strBackupFolderData As String _
									, ByVal strBackupFolderLog As String _
									, ByVal strBackupFolderDiff As String _
						) As String
		Dim strSourceServerName As String
		strSourceServerName = Me.SourceServer

		' The source server name is replaced by its SQLServerName only when it is registered
		' in ServerCollection. If it is missing, or the lookup throws, the name stored on the
		' rule is used.
		If Me.Server.ServerCollection.Servers.ContainsKey(Me.SourceServer) Then
			Try
				strSourceServerName = Me.Server.ServerCollection.Servers(Me.SourceServer).SQLServerName
			Catch ex As System.Exception

			End Try
		End If

		' Unlike the push command, the backup type here is the DrpBackupTypeEnum name: DATA,
		' LOG or DIFF.
		Return "EXEC sqlmanage..EZMPS_DRP_DESTINATION_SERVER " & _
						"N'" & strSourceServerName.Replace("'", "''") & "', " & _
						"N'" & strSourceDatabaseName.Replace("'", "''") & "', " & _
						"N'" & Me.BackupType.ToString & "', " & _
						CStr(intSourceDatabaseCompatibilityLevel) & ", " & _
						"N'" & strBackupFolderData.Replace("'", "''") & "', " & _
						"N'" & strBackupFolderLog.Replace("'", "''") & "', " & _
						"N'" & strBackupFolderDiff.Replace("'", "''") & "', " & _
						"N'" & Me.DestinationDatabaseNameSuffix.Replace("'", "''") & "'"
	End Function

#End Region

End Class
