' Exposes helper objects for one SQL Server connection, covering security, settings, repository
' details, activation, auditing and alerts, and can also create or drop the sqlmanage repository
' database. Every helper is built from the same SQLServer object passed to the constructor. Most
' helpers are created on first read and cached in a private field. A few collections are built
' anew on each read instead. The caches reset only through SecurityProfilesClearCache,
' ClearAlertCfgManagerCache, or, for Activation, a change in the server's activation key.
Imports System
Imports BelvoNor.Engine.Base

Public Class AlneTroSettings

    Dim m_objServer As SQLServer
    Dim m_bolSqlManageServer As Boolean

    ''' <summary>
    ''' The flag defaults to False and is checked only by RepositoryRegisteredServers, which refuses
    ''' to run unless it was passed as True.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, Optional ByVal bolSqlManageServer As Boolean = False)
        m_objServer = objServer
        m_bolSqlManageServer = bolSqlManageServer
    End Sub

    Public ReadOnly Property IsSQLManageServer() As Boolean
        Get
            Return m_bolSqlManageServer
        End Get
    End Property


    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property


#Region " Security profiles/validation "

    Private m_colSecurityProfiles As SecurityProfileCollection

    Public ReadOnly Property SecurityProfiles() As SecurityProfileCollection
        Get
            ' The collection is built on first read, and later reads return the same instance
            ' until SecurityProfilesClearCache replaces it.
            If m_colSecurityProfiles Is Nothing Then m_colSecurityProfiles = New SecurityProfileCollection(Me.Server)
            Return m_colSecurityProfiles
        End Get
    End Property

    Public Sub SecurityProfilesClearCache()
        ' This builds the replacement at once rather than clearing the field, so the next
        ' SecurityProfiles read gets this fresh collection.
        m_colSecurityProfiles = New SecurityProfileCollection(Me.Server)
    End Sub


    Private m_objSecurityValidation As SecurityValidation

    Public ReadOnly Property SecurityValidation() As SecurityValidation
        Get
            If m_objSecurityValidation Is Nothing Then m_objSecurityValidation = New SecurityValidation(Me.Server)
            Return m_objSecurityValidation
        End Get
    End Property

#End Region


#Region " SQLManage settings (replaces the 'hidden database') "

    Private WithEvents m_objSqlManageSettings As SQLManageSettings

    Public ReadOnly Property Settings() As SQLManageSettings
        Get
            If m_objSqlManageSettings Is Nothing Then m_objSqlManageSettings = New SQLManageSettings(Me.Server)
            Return m_objSqlManageSettings
        End Get
    End Property


#End Region


#Region " Create (or remove) repository database "

    Public Sub CreateDatabase()

        ' The recovery-model change below runs only after this statement returns, so an exception
        ' from CREATE DATABASE skips it.
        Me.Server.Query.ExecuteNonQuery("CREATE DATABASE [sqlmanage]", 90, "", _
            Nothing)
        ' Switching the new database to the Simple recovery model is best effort, and any failure
        ' is swallowed so that creation still counts as done.
        Try
            Me.Server.Databases.Item("sqlmanage").Properties.Recovery = Engine.Base.DatabasePropertiesBASE.RecoveryModelEnum.Simple
        Catch objException As Exception
            ' Do not throw an error if the recovery mode cannot be changed.
        End Try

    End Sub


    Public Sub RemoveDatabase(Optional ByVal objParam As Object = Nothing)

        Dim strSQL As String = ""
        ' The database is dropped only while it holds no user tables (xtype 'U'). For example, a
        ' repository with one table gives a COUNT of 1, so the IF fails and nothing is dropped.
        strSQL = "IF (SELECT COUNT(*) FROM sqlmanage..sysobjects WHERE xtype = N'U') = 0 " & vbNewLine & _
                "BEGIN " & vbNewLine & _
                " DROP DATABASE [sqlmanage] " & vbNewLine & _
                "END"
        Me.Server.Query.ExecuteNonQuery(strSQL, _
                    180, "", Nothing)

    End Sub

#End Region


#Region " Repository-related methods "

    Public ReadOnly Property MaintenanceSuites() As MaintenanceSuiteCollection
        Get
            ' A new collection is built on every read, so callers that need a stable set should
            ' keep the returned reference.
            Return New MaintenanceSuiteCollection(Me.Server)
        End Get
    End Property


#Region " Repository details "

    Private m_objRepositoryDetails As AlneTroRepositoryDetails

    Public ReadOnly Property RepositoryDetails() As AlneTroRepositoryDetails
        Get
            If m_objRepositoryDetails Is Nothing Then m_objRepositoryDetails = New AlneTroRepositoryDetails(Me.Server)
            Return m_objRepositoryDetails
        End Get
    End Property

#End Region


#Region " SQL Servers/instances "

    Public ReadOnly Property DrpRules() As DrpRuleCollection
        Get
            ' Like MaintenanceSuites, this is not cached, and each read returns a fresh
            ' collection.
            Return New DrpRuleCollection(Me.Server)
        End Get
    End Property

    Private m_objSqlServerDetails As SQLServerDetails
    Public ReadOnly Property ServerDetails() As SQLServerDetails
        Get
            If m_objSqlServerDetails Is Nothing Then
                m_objSqlServerDetails = New SQLServerDetails(Me.Server)
            End If
            Return m_objSqlServerDetails
        End Get
    End Property

    Public ReadOnly Property HasServerDetails() As Boolean
        Get
            Try
                ' This counts user tables named ET_SERVER_DETAILS in sqlmanage, with 0 as the
                ' fallback when the scalar is null. Any exception, such as the database not
                ' existing, makes the property return False.
                Return Engine.Base.SQLManageModule.IgnoreNullInteger(Server.Query.ExecuteScalar _
                    ("SELECT COUNT(*) FROM sqlmanage..sysobjects WHERE [xtype] = N'U' AND [name] = N'ET_SERVER_DETAILS'", 60, True, "", True, Nothing), 0) > 0
            Catch objException As Exception
                Return False
            End Try
        End Get
    End Property


    Dim m_objActivation As SQLManageActivation

    Public ReadOnly Property Activation() As SQLManageActivation
        Get
            ' The cached object is tied to the key it was built with, and each read fetches
            ' ServerDetails.ActivationKey again.
            If m_objActivation Is Nothing Then m_objActivation = New SQLManageActivation(Me.Server, ServerDetails.ActivationKey)
            ' If the stored key no longer matches, for example after the server details report a
            ' new key, the activation object is rebuilt with the current key.
            If m_objActivation.Key <> ServerDetails.ActivationKey Then m_objActivation = New SQLManageActivation(Me.Server, ServerDetails.ActivationKey)
            Return m_objActivation
        End Get
    End Property

    Public ReadOnly Property LocalActivation() As SQLManageActivationLocal
        Get
            ' This is not cached, and each read constructs a new local activation object.
            Return New SQLManageActivationLocal(Me.Server)
        End Get
    End Property

#End Region


#Region " Audit Manager Enhancement "

    Private m_objAuditManager As AlneTroAuditManager

    Public ReadOnly Property AuditManager() As AlneTroAuditManager
        Get
            If m_objAuditManager Is Nothing Then m_objAuditManager = New AlneTroAuditManager(Me.Server)
            Return m_objAuditManager
        End Get
    End Property

#End Region


    Public ReadOnly Property RepositoryRegisteredServers() As SQLManageRegisteredServerCollection
        Get
            ' The guard relies on the constructor flag, not on querying the server.
            If IsSQLManageServer = False Then Throw New Exception("This property ('RepositoryRegisteredServers') is for the repository server only")
            Return New SQLManageRegisteredServerCollection(Me.Server)
        End Get
    End Property

#End Region

#Region " AlneTro Alerts enhancement "

    Private m_objAlertSettings As CustomAlertSettings
    Public ReadOnly Property AlertSettings() As CustomAlertSettings
        Get
            If m_objAlertSettings Is Nothing Then m_objAlertSettings = New CustomAlertSettings(Me.Server)
            Return m_objAlertSettings
        End Get
    End Property

    Private m_objAlertCfgManager As AlertCfgManager

    Public ReadOnly Property AlertCfgManager() As AlertCfgManager
        Get
            If m_objAlertCfgManager Is Nothing Then m_objAlertCfgManager = New AlertCfgManager(Me.Server)
            Return m_objAlertCfgManager
        End Get
    End Property

    Public Sub ClearAlertCfgManagerCache()
        ' Unlike SecurityProfilesClearCache, this only clears the field, so the next
        ' AlertCfgManager read constructs the replacement.
        m_objAlertCfgManager = Nothing
    End Sub

#End Region

End Class
