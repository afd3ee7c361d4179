''' <summary>
''' One drive of the managed server's host, with sizes in bytes, fixed at construction.
''' </summary>
Public Class LogicalDrive

    Private m_strLogicalDrive As String
    Private m_lngTotalBytes As Long
    Private m_lngFreeBytes As Long

    Public Sub New( _
                ByVal strLogicalDrive As String, _
                ByVal lngTotalBytes As Long, _
                ByVal lngFreeBytes As Long _
                )
        'set member variable values
        m_strLogicalDrive = strLogicalDrive
        m_lngTotalBytes = lngTotalBytes
        m_lngFreeBytes = lngFreeBytes
    End Sub
    ''' <summary>
    ''' Trimmed and upper-cased, so " c " reads back as "C".
    ''' </summary>
    Public ReadOnly Property Drive() As String
        Get
            'return the LogicalDrive name
            Return LTrim(RTrim(m_strLogicalDrive)).ToUpper
        End Get
    End Property
    ''' <summary>
    ''' Also 0 when the collection fell back to xp_fixeddrives.
    ''' </summary>
    Public ReadOnly Property TotalBytes() As Long
        Get
            'The total bytes in this volume
            'returns -1 if unknown
            Return m_lngTotalBytes
        End Get
    End Property

    Public ReadOnly Property FreeBytes() As Long
        Get
            'available unused bytes on this drive
            'returns -1 if unknown
            Return m_lngFreeBytes
        End Get
    End Property

End Class
