' Holds a snapshot of one database's size, status, connections and properties so that reading them
' needs no query. UpdateAllCache fills the fields, and the public getters only return what was
' last stored. Before the first update, SizeAllocation and Connections hand back new empty
' objects, the enums hold their default values and Size formats zero.
Imports BelvoNor.Engine.Base

Public Class DatabaseCache
#Region "Constructor"
    Private m_objDatabase As Database
    Public Sub New(ByRef objDatabase As Database)
        Me.m_objDatabase = objDatabase
    End Sub

    Private ReadOnly Property Database() As Database
        Get
            Return Me.m_objDatabase
        End Get
    End Property
#End Region 'Constructor

    ''' <summary>
    ''' Steps run in order, and the first failure stops the rest. Earlier steps keep their new
    ''' values, later ones keep their old values, and the status becomes Disconnected.
    ''' </summary>
    Public Sub UpdateAllCache()
        Try
            UpdateCacheSize()
            UpdateCacheStatus()
            UpdateCacheConnections()
            UpdateCacheProperties()
        Catch ex As Exception
            Me.m_enuCurrentStatus = SQLServerBASE.CurrentStatusEnum.Disconnected
        End Try
    End Sub

    Private m_objSizeAllocation As DatabaseBASE.DatabaseSizeAllocation
    Private m_lngSize As Long
    Private Sub UpdateCacheSize()
        Me.m_objSizeAllocation = Database.SizeAllocation
        Me.m_lngSize = Database.Size(False)
    End Sub

    Private m_enuServerStatus As SQLServerBASE.CurrentStatusEnum
    Private m_enuCurrentStatus As SQLServerBASE.CurrentStatusEnum
    Private Sub UpdateCacheStatus()
        ' Clears the severity cache first, so Database.CurrentStatus runs a fresh alert query
        ' instead of returning a cached severity.
        Database.AlertSeverityCacheClear()
        Me.m_enuServerStatus = Database.Server.CurrentStatus
        Me.m_enuCurrentStatus = Database.CurrentStatus
    End Sub

    Private m_colConnections As ConnectionCollection
    Private Sub UpdateCacheConnections()
        Me.m_colConnections = Database.Connections
    End Sub

    Private m_enuDatabaseStatus As DatabasePropertiesBASE.StatusEnum
    Private m_enuDatabaseRecovery As DatabasePropertiesBASE.RecoveryModelEnum
    Private m_strCollation As String
    Private Sub UpdateCacheProperties()
        Dim objDatabaseProperties As DatabasePropertiesBASE = Database.Properties

        Me.m_enuDatabaseStatus = objDatabaseProperties.Status
        Me.m_enuDatabaseRecovery = objDatabaseProperties.Recovery
        ' The collation is read from the Database itself, not from its Properties object.
        Me.m_strCollation = Database.Collation
    End Sub

    Public ReadOnly Property SizeAllocation() As DatabaseBASE.DatabaseSizeAllocation
        Get
            ' Until UpdateCacheSize stores a value, an empty allocation is created once and kept,
            ' so callers never get Nothing.
            If Me.m_objSizeAllocation Is Nothing Then Me.m_objSizeAllocation = New DatabaseBASE.DatabaseSizeAllocation
            Return Me.m_objSizeAllocation
        End Get
    End Property

    Public ReadOnly Property ServerCurrentStatus() As SQLServerBASE.CurrentStatusEnum
        Get
            Return Me.m_enuServerStatus
        End Get
    End Property

    Public ReadOnly Property CurrentStatus() As SQLServerBASE.CurrentStatusEnum
        Get
            Return Me.m_enuCurrentStatus
        End Get
    End Property

    Public ReadOnly Property Connections() As ConnectionCollection
        Get
            ' Same fallback as SizeAllocation: an empty collection replaces Nothing and is kept.
            If Me.m_colConnections Is Nothing Then Me.m_colConnections = New ConnectionCollection
            Return Me.m_colConnections
        End Get
    End Property

    Public ReadOnly Property Size() As String
        Get
            ' The size is kept as a number and turned into text by FormatBytes on every read.
            Return SQLManageModule.FormatBytes(Me.m_lngSize, True)
        End Get
    End Property

    Public ReadOnly Property Status() As DatabasePropertiesBASE.StatusEnum
        Get
            Return Me.m_enuDatabaseStatus
        End Get
    End Property

    Public ReadOnly Property Recovery() As DatabasePropertiesBASE.RecoveryModelEnum
        Get
            Return Me.m_enuDatabaseRecovery
        End Get
    End Property

    Public ReadOnly Property Collation() As String
        Get
            Return Me.m_strCollation
        End Get
    End Property
End Class
