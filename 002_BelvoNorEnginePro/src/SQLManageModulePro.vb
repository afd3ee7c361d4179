Option Explicit On
Imports System
Imports System.Data.SqlClient
Imports BelvoNor.Engine.Base


'''<summary>
'''	Contains general BelvoNor Pro classes
'''</summary>
Public Module SQLManageModulePro

#Region "Public Constants"

	''' <summary>Application Name</summary>
	Public Const APPLICATION_NAME As String = "BelvoNor Pro"
	Public Const ALNETRO_ALERT_MANAGER_JOB_NAME As String = "EZMENT_AlertManager"
	Public Const ALNETRO_ALERT_ACTION_JOB_NAME As String = "EZMENT_AlertManagerActions"
	''' <summary>The category for BelvoNor Alert events.</summary>		
	Public Const AUDIT_CATEGORY_ALNETRO_ALERTS As String = "Alerts"
	''' <summary>The category for BelvoNor maintenance events.</summary>		
	Public Const AUDIT_CATEGORY_ALNETRO_MAINTENANCE As String = "Maintenance"

	''' <summary>
	''' EZMPS tables are the per-server alert definitions. The EZMPR tables below hold the
	''' repository-based ones.
	''' </summary>
	Public Const ALNETRO_SERVER_TABLE_ALERT_DEFINITION As String = "EZMPS_ALERT_DEF"
	Public Const ALNETRO_SERVER_TABLE_ALERT_PARAM_DEFINITION As String = "EZMPS_ALERT_PARAM_DEF"
	Public Const ALNETRO_REPOSITORY_TABLE_ALERT_DEFINTION As String = "EZMPR_ALERT_DEF" 'This table stores alert definitions that are repository based
	Public Const ALNETRO_REPOSITORY_TABLE_ALERT_PARAM_DEFINITION As String = "EZMPR_ALERT_PARAM_DEF" 'This table stores alert parameters that are repository based

	Public Const ALNETRO_ALERT_CFG_SERVER_TABLE As String = "ET_ALERTS_CFG" '**** ONLY in the registered SQL Server named sqlmanage ****'
	Public Const ALNETRO_ALERT_RULE_REPOSITORY_TABLE As String = "ET_ALERTS_RULES" '**** This table lists alert definitions to use if alert is enabled from registered SQL Server ****'


#End Region

#Region "Private Variables"
	''' <summary>
	''' Version returns this literal. VersionSuffix is empty unless it is set here.
	''' </summary>
	Private m_strSqlManageVersion As String = "3.3.0.5"
	Private m_strSqlManageVersionSuffix As String = ""
	''' <summary>
	''' The stored procedure library version this assembly recommends, as returned by
	''' DllVersion.
	''' </summary>
	Private m_strBelvoNorDllVersion As String = "2.0.4.4"

	' Encryption keys used by this library
	Private m_strAlneTroActivationEncryptionKey As String = "<activation-encryption-key>"
	''' <summary>
	''' This key encrypts every registered-server credential in the table and every server
	''' subkey name in the registry. Changing it leaves existing entries unable to decrypt to
	''' their original text. Reads then fall back to defaults, and registry entries whose names
	''' fail to decrypt are skipped.
	''' </summary>
	Private m_strServerEncryption As String = "<server-encryption-key>"
	Private m_strFtpEncryptionKey As String = "<ftp-encryption-key>"
	Private m_strSmtpEncryptionKey As String = "<smtp-encryption-key>"
	Private m_strClientEvaluationEncryptionKey As String = "<evaluation-encryption-key>"

#End Region

#Region "Public Properties"
	''' <summary>The version of this assembly</summary>
	Public ReadOnly Property Version() As String
		Get
			Return m_strSqlManageVersion
		End Get
	End Property
	''' <summary>The version suffix of this assembly</summary>
	Public ReadOnly Property VersionSuffix() As String
		Get
			Return m_strSqlManageVersionSuffix
		End Get
	End Property

	''' <summary>The version of the BelvoNor stored procedure library that this assembly recommends.</summary>
	Public ReadOnly Property DllVersion() As String
		Get
			Return m_strBelvoNorDllVersion
		End Get
	End Property

	''' <summary>The encryption key used to encode activation keys</summary>
	Public ReadOnly Property AlneTroActivationEncryptionKey() As String
		Get
			Return m_strAlneTroActivationEncryptionKey
		End Get
	End Property

	''' <summary>The encryption key to be used with registered servers connections</summary>
	Public ReadOnly Property ServerEncryptionKey() As String
		Get
			Return m_strServerEncryption
		End Get
	End Property

	''' <summary>The encryption key used by Ftp Server information within job definitions</summary>
	Public ReadOnly Property FtpEncryptionKey() As String
		Get
			Return m_strFtpEncryptionKey
		End Get
	End Property

	''' <summary>The encryption key used by Smtp Server information within job definitions</summary>
	Public ReadOnly Property SmtpEncryptionKey() As String
		Get
			Return m_strSmtpEncryptionKey
		End Get
	End Property

	''' <summary>The encryption key that will be stored within the registry when using an evaluation</summary>
	Public ReadOnly Property ClientEvaluationEncryptionKey() As String
		Get
			Return m_strClientEvaluationEncryptionKey
		End Get
	End Property


#End Region

End Module
