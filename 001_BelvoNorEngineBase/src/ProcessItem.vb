''' <summary>
''' Holds one server process's ID, file name, full path and memory usage, all fixed when the item is
''' created. It also keeps the owning server so that CpuUsage can be fetched live. File name and
''' full path are trimmed again each time they are read.
''' </summary>
Public Class ProcessItem

    Private m_objServer As SQLServerBASE
    Private m_intProcessId As Integer
    Private m_strFileName As String
    Private m_strFullPath As String
    Private m_lngMemoryUsage As Long

    Public Sub New( _
            ByRef objServer As SQLServerBASE, _
            ByVal intProcessId As Integer, _
            ByVal strFileName As String, _
            ByVal strFullPath As String, _
            ByVal lngMemoryUsage As Long _
        )
        'set member variable values
        m_objServer = objServer
        m_intProcessId = intProcessId
        m_strFileName = strFileName
        m_strFullPath = strFullPath
        m_lngMemoryUsage = lngMemoryUsage
    End Sub
    ''' <summary>
    ''' m_objServer is used only by CpuUsage, through this property.
    ''' </summary>
    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property
    Public ReadOnly Property ID() As Integer
        Get
            Return m_intProcessId
        End Get
    End Property
    Public ReadOnly Property FileName() As String
        Get
            Return LTrim(RTrim(m_strFileName))
        End Get
    End Property
    Public ReadOnly Property FullPath() As String
        Get
            Return LTrim(RTrim(m_strFullPath))
        End Get
    End Property
    Public ReadOnly Property MemoryUsage() As Long
        Get
            Return m_lngMemoryUsage
        End Get
    End Property
    Public ReadOnly Property CpuUsage() As Integer
        Get
            ' Nothing is cached here. Each read asks Server.Extended.CpuUsage for this process ID,
            ' so two reads can return different values.
            Return Me.Server.Extended.CpuUsage(Me.ID)
        End Get
    End Property
End Class
