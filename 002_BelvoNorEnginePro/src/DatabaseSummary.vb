Imports BelvoNor.Engine.Base

Public Class DatabaseSummary
	Inherits BelvoNor.Engine.Base.DatabaseSummaryBASE

	Private m_strActivationStatus As String
	Private m_strRemarks As String

	Public Sub New(ByRef objServer As SQLServerBASE, ByRef objDatabase As DatabaseBASE)
		MyBase.New(objServer, objDatabase)
		GetInfo()
	End Sub

	'overriden SQL Server object to cast to correct type
	Protected Shadows ReadOnly Property Server() As SQLServer
		Get
			Return CType(MyBase.Server, SQLServer)
		End Get
	End Property

	'overriden Database object to cast to correct type
	Protected Shadows ReadOnly Property Database() As Database
		Get
			Return CType(MyBase.Database, Database)
		End Get
	End Property


	''' <summary>
	''' Retrieve server information
	''' </summary>
	''' <remarks>if connection fails, this method will throw a System.Exception</remarks>
	Protected Overrides Sub GetInfo()
		' Base information is loaded first. The activation and remarks steps below run only
		' after it returns.
		MyBase.GetInfo()

		'check for invalid activation key
		'if activation key is not valid, i want to keep
		'information retrieval process going
		Try
			' An invalid key is thrown into the catch below, so the status becomes "DEMO
			' VERSION" and GetInfo still goes on to read the remarks. Any other failure while
			' reading the activation ends the same way.
			If Not Server.SQLManage.Activation.Valid Then
				Throw New System.Exception("Invalid activation key")
			End If

			If Server.SQLManage.Activation.Type = SQLManageActivation.ActivationTypeEnum.EVALUATION Then
				'get activation status
				m_strActivationStatus = "EVALUATION VERSION"
			Else
				m_strActivationStatus = "REGISTERED VERSION"
			End If
		Catch ex As System.Exception
			m_strActivationStatus = "DEMO VERSION"
		End Try

		m_strRemarks = Database.Remarks
	End Sub


#Region "properties non-browsable"

	''' <summary>
	''' database name
	''' </summary>
	Public Overrides Property Name() As String
		Get
			Return MyBase.Name
		End Get
		Set(ByVal value As String)
			MyBase.Name = value
		End Set
	End Property

	''' <summary>
	''' database collation
	''' </summary>
	Public Overrides Property Collation() As String
		Get
			Return MyBase.Collation
		End Get
		Set(ByVal value As String)
			MyBase.Collation = value
		End Set
	End Property

	''' <summary>
	''' database compatibility level
	''' </summary>
	Public Overrides Property CompatibilityLevel() As String
		Get
			Return MyBase.CompatibilityLevel
		End Get
		Set(ByVal value As String)
			MyBase.CompatibilityLevel = value
		End Set
	End Property

	''' <summary>
	''' database last restore date
	''' </summary>
	Public Overrides Property LastRestoreDate() As String
		Get
			Return MyBase.LastRestoreDate
		End Get
		Set(ByVal value As String)
			MyBase.LastRestoreDate = value
		End Set
	End Property

#End Region

#Region "properties browsable"

	''' <summary>
	''' BelvoNor Pro activation status
	''' </summary>
	<System.ComponentModel.DisplayName("Activation Status")> _
	<System.ComponentModel.Description("BelvoNor Pro activation status on selected server")> _
	Public Property ActivationStatus() As String
		Get
			' The status is set only by GetInfo. A value passed to the setter is discarded.
			Return m_strActivationStatus
		End Get
		Set(ByVal Value As String)
			'do nothing 
		End Set
	End Property

	''' <summary>
	''' Database Remarks
	''' </summary>
	<System.ComponentModel.DisplayName("Database Remarks")> _
	<System.ComponentModel.Description("Custom database remarks")> _
	Public Property Remarks() As String
		Get
			Return m_strRemarks
		End Get
		Set(ByVal Value As String)
			' The database is written before the cached value, so if that write throws,
			' Remarks keeps returning the old text.
			Database.Remarks = Value
			m_strRemarks = Value
		End Set
	End Property

#End Region

End Class
