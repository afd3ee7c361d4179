' Keeps the last-read size, drive, status and connection figures of one SQLServer, so readers get
' stored values instead of querying the server each time. UpdateAllCache refreshes everything in a
' fixed order under a busy flag. The read-only properties return whatever the last refresh stored.
Imports BelvoNor.Engine.Base.SQLManageModule
Imports BelvoNor.Engine.Base

Public Class SQLServerCache

    Private m_objServer As SQLServer
    ''' <summary>
    ''' Set while a refresh runs and guarded by m_objUpdateLock, so a refresh call that overlaps
    ''' another returns at once instead of queuing.
    ''' </summary>
    Private m_bolUpdating As Boolean = False
    Private ReadOnly m_objUpdateLock As New Object

    Private m_lngDataSize, m_lngLogSize As Long
    Private m_colLogicalDrives As LogicalDriveCollection
    Private m_enuCurrentStatus As SQLServerBASE.CurrentStatusEnum
    Private m_colConnections As ConnectionCollection

    Public Sub New(ByRef objServer As SQLServer)
        m_objServer = objServer
    End Sub
    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property
    ''' <summary>
    ''' The single Object argument lets this be handed to callbacks that pass a state value, and
    ''' that value is ignored.
    ''' </summary>
    Public Sub UpdateAllCache(ByVal state As Object)
        UpdateAllCache()
    End Sub
    Public Sub UpdateAllCache()
        ' Only the flag check and reset are locked; the server reads below run outside the lock,
        ' and the flag alone keeps a second caller out.
        SyncLock m_objUpdateLock
            If m_bolUpdating Then Exit Sub
            m_bolUpdating = True
        End SyncLock
        Try
            UpdateCacheSizes()
            UpdateCacheStatus()
            UpdateCacheConnections()
        Catch ex As Exception
            m_enuCurrentStatus = SQLServerBASE.CurrentStatusEnum.Disconnected
        Finally
            SyncLock m_objUpdateLock
                m_bolUpdating = False
            End SyncLock
        End Try
    End Sub
    Private Sub UpdateCacheSizes()
        m_lngDataSize = Server.DataSize()
        m_lngLogSize = Server.LogSize()
        m_colLogicalDrives = Server.Extended.LogicalDrives()
    End Sub
    Private Sub UpdateCacheStatus()
        m_enuCurrentStatus = Server.CurrentStatus()
    End Sub
    Private Sub UpdateCacheConnections()
        m_colConnections = Server.Connections()
    End Sub
    Public ReadOnly Property DataSize() As Long
        Get
            Return m_lngDataSize
        End Get
    End Property
    Public ReadOnly Property LogSize() As Long
        Get
            Return m_lngLogSize
        End Get
    End Property
    Public ReadOnly Property LogicalDrives() As LogicalDriveCollection
        Get
            ' Before any successful refresh, this and Connections return an empty collection
            ' rather than Nothing.
            If m_colLogicalDrives Is Nothing Then
                m_colLogicalDrives = New LogicalDriveCollection
            End If
            Return m_colLogicalDrives
        End Get
    End Property
    Public ReadOnly Property CurrentStatus() As SQLServerBASE.CurrentStatusEnum
        Get
            Return m_enuCurrentStatus
        End Get
    End Property
    Public ReadOnly Property Connections() As ConnectionCollection
        Get
            If m_colConnections Is Nothing Then
                m_colConnections = New ConnectionCollection()
            End If
            Return m_colConnections
        End Get
    End Property
End Class
