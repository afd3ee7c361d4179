''' <summary>
''' Represents one management class row with fields that cannot change after construction: the
''' constructor copies a name, description, backup destination and archive destination, and the
''' read-only properties return them unchanged. The server reference is kept only behind a private
''' property that nothing shown here reads.
''' </summary>
Public Class TsmManagementClass

    Private m_objServer As SQLServer
    Private m_strManagementClassName As String
    Private m_strManagementClassDescription As String
    Private m_strManagementClassBackupDestination As String
    Private m_strManagementClassArchiveDestination As String

    Public Sub New(ByRef objServer As SQLServer, _
                   ByVal strManagementClassName As String, _
                   ByVal strManagementClassDescription As String, _
                   ByVal strManagementClassBackupDestination As String, _
                   ByVal strManagementClassArchiveDestination As String)

        ' TsmManagementClassCollection passes the same server it queried.
        m_objServer = objServer
        ' When built by TsmManagementClassCollection, null columns arrive as empty strings, so
        ' these properties return empty rather than Nothing for them.
        m_strManagementClassName = strManagementClassName
        m_strManagementClassDescription = strManagementClassDescription
        m_strManagementClassBackupDestination = strManagementClassBackupDestination
        m_strManagementClassArchiveDestination = strManagementClassArchiveDestination

    End Sub

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_strManagementClassName
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return m_strManagementClassDescription
        End Get
    End Property

    Public ReadOnly Property BackupLocation() As String
        Get
            Return m_strManagementClassBackupDestination
        End Get
    End Property

    Public ReadOnly Property ArchiveLocation() As String
        Get
            Return m_strManagementClassArchiveDestination
        End Get
    End Property
End Class
