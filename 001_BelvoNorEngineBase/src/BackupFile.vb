''' <summary>
''' A backup file on the server's file system. Nothing is read when it is built; each property
''' asks the server when it is read.
''' </summary>
Public Class BackupFile

    Private m_objServer As SQLServerBASE
    Private m_strName As String

    Public Sub New(ByRef objServer As SQLServerBASE, ByVal strName As String)
        m_objServer = objServer
        m_strName = strName
    End Sub

    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    ''' <summary>
    ''' Full file name and path, as the server sees it.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            Return m_strName
        End Get
    End Property

    Public ReadOnly Property Exists() As Boolean
        Get
            Return Server.FileExist(Name)
        End Get
    End Property

    ''' <summary>
    ''' Size through SQLServerBASE.FileSize, formatted ("1.43 MB") unless bolFormatResult is False.
    ''' </summary>
    Public ReadOnly Property Size(Optional ByVal bolFormatResult As Boolean = True) As String
        Get
            Return Server.FileSize(Name, bolFormatResult)
        End Get
    End Property

    ''' <summary>
    ''' An encrypted backup carries BACKUP_ENCRYPTION_SUFFIX in its extension, as "db.bake".
    ''' </summary>
    Public ReadOnly Property IsEncrypted() As Boolean
        Get
            Return GetFileExtention(Name).Contains(BACKUP_ENCRYPTION_SUFFIX)
        End Get
    End Property

End Class
