''' <summary>
''' Takes a one-time snapshot of server memory figures by running master..xp_sqlm_memory_status
''' through the server's Query object while the instance is being built. The constructor stores the
''' server and then calls GetMemoryValues, which copies the columns of the first result row into
''' seven Long fields. The public properties only return those fields, so the figures never refresh
''' after construction. A null column value is stored as -1.
''' </summary>
Public Class MemoryStatus

    Private m_objServer As SQLServerBASE
    Private m_lngTotalPhysicalMemory As Long
    Private m_lngAvailablePhysicalMemory As Long
    Private m_lngMemoryUsage As Long
    Private m_lngTotalPageFile As Long
    Private m_lngAvailablePageFile As Long
    Private m_lngTotalVirtualMemory As Long
    Private m_lngAvailableVirtualMemory As Long

    Public Sub New(ByRef objServer As SQLServerBASE)
        m_objServer = objServer
        ' The server must be stored before this call, because GetMemoryValues reaches the query
        ' through the Server property, which reads m_objServer.
        GetMemoryValues()
    End Sub

    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    ''' <summary>
    ''' Only the first row is read. If the procedure returns no rows, every field keeps its default
    ''' of 0, which differs from the -1 used for a null column.
    ''' </summary>
    Private Sub GetMemoryValues()
        'Get the memory information from the server
        For Each objRow As DataRow In _
            Server.Query.ExecuteDataSelect("EXEC master..xp_sqlm_memory_status", 60, "", True, Nothing).Rows

            m_lngTotalPhysicalMemory = IgnoreNullLong(objRow("TotalPhysicalMemory"), -1)
            m_lngAvailablePhysicalMemory = IgnoreNullLong(objRow("AvailablePhysicalMemory"), -1)
            m_lngMemoryUsage = IgnoreNullLong(objRow("MemoryUsage"), -1)
            m_lngTotalPageFile = IgnoreNullLong(objRow("TotalPageFile"), -1)
            m_lngAvailablePageFile = IgnoreNullLong(objRow("AvailablePageFile"), -1)
            m_lngTotalVirtualMemory = IgnoreNullLong(objRow("TotalVirtualMemory"), -1)
            m_lngAvailableVirtualMemory = IgnoreNullLong(objRow("AvailableVirtualMemory"), -1)

            'this should only be one row
            'terminate the loop after the first iteration
            Exit For
        Next
    End Sub
    ''' <summary>
    ''' Like every property below, this returns the value captured at construction. A new
    ''' MemoryStatus must be created to get current figures.
    ''' </summary>
    Public ReadOnly Property TotalPhysicalMemory() As Long
        Get
            Return m_lngTotalPhysicalMemory
        End Get
    End Property
    Public ReadOnly Property AvailablePhysicalMemory() As Long
        Get
            Return m_lngAvailablePhysicalMemory
        End Get
    End Property
    Public ReadOnly Property MemoryUsage() As Long
        Get
            Return m_lngMemoryUsage
        End Get
    End Property
    Public ReadOnly Property TotalPageFile() As Long
        Get
            Return m_lngTotalPageFile
        End Get
    End Property
    Public ReadOnly Property AvailablePageFile() As Long
        Get
            Return m_lngAvailablePageFile
        End Get
    End Property
    Public ReadOnly Property TotalVirtualMemory() As Long
        Get
            Return m_lngTotalVirtualMemory
        End Get
    End Property
    Public ReadOnly Property AvailableVirtualMemory() As Long
        Get
            Return m_lngAvailableVirtualMemory
        End Get
    End Property
End Class
