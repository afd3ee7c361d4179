''' <summary>
''' Base for restore lists that hold one database's backups for a chosen backup set.
''' CreateCollection runs inside this constructor, before a derived class's own field initializers,
''' so overrides should only use Server, DatabaseName and BackupSetId.
''' </summary>
Public Class BackupHistoryForRestoreCollectionBASE
    Inherits CollectionBase

    'This class is child in concept from the backup history collection
    'only has those backups of a selected backupset (database plan for restore)

    Private m_objServer As SQLServerBASE
    Private m_strDatabaseName As String
    Private m_intBackupSetId As Integer

    Public Sub New(ByRef objServer As SQLServerBASE, ByVal strDatabaseName As String, ByVal intBackupSetId As Integer)

        m_objServer = objServer
        m_strDatabaseName = strDatabaseName
        m_intBackupSetId = intBackupSetId

        CreateCollection()
    End Sub

    Protected Overridable ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    Protected ReadOnly Property DatabaseName() As String
        Get
            Return m_strDatabaseName
        End Get
    End Property

    Protected ReadOnly Property BackupSetId() As Integer
        Get
            Return m_intBackupSetId
        End Get
    End Property

    ''' <summary>
    ''' The base adds nothing, so the collection stays empty unless a derived class overrides this.
    ''' </summary>
    Protected Overridable Sub CreateCollection()
        'Must be implemented in inherited classes

    End Sub
End Class
