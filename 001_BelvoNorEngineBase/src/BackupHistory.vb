''' <summary>
''' One backup set of the msdb backup history (backupset joined with backupmediafamily), as
''' BackupHistoryCollection and the restore lists read it.
''' </summary>
Public Class BackupHistory

    Private m_objServer As SQLServerBASE
    Private m_strDatabaseName As String
    Private m_objFile As BackupFile
    Private m_intMediaSetId As Integer
    Private m_intBackupSetId As Integer
    Private m_strFileType As String
    Private m_dtmFinishDate As DateTime
    Private m_intPosition As Integer
    Private m_dtmExpirationDate As DateTime
    Private m_strDescription As String

    ''' <param name="strFileType">msdb backupset.type: D (data), I (differential), L (log), F (file or filegroup)</param>
    Public Sub New(ByRef objServer As SQLServerBASE, ByVal strDatabaseName As String, ByVal strFileName As String, ByVal intMediaSetId As Integer, ByVal intBackupSetId As Integer, ByVal strFileType As String, ByVal dtmBackupTime As DateTime, Optional ByVal intPosition As Integer = 0, Optional ByVal dtmExpirationDate As DateTime = Nothing, Optional ByVal strDescription As String = "")
        m_objServer = objServer
        m_strDatabaseName = strDatabaseName
        m_objFile = New BackupFile(objServer, strFileName)
        m_intMediaSetId = intMediaSetId
        m_intBackupSetId = intBackupSetId
        m_strFileType = strFileType
        m_dtmFinishDate = dtmBackupTime
        m_intPosition = intPosition
        m_dtmExpirationDate = dtmExpirationDate
        m_strDescription = strDescription
    End Sub

    Public ReadOnly Property DatabaseName() As String
        Get
            Return m_strDatabaseName
        End Get
    End Property

    Public ReadOnly Property File() As BackupFile
        Get
            Return m_objFile
        End Get
    End Property

    Public ReadOnly Property MediaSetId() As Integer
        Get
            Return m_intMediaSetId
        End Get
    End Property

    Public ReadOnly Property BackupSetId() As Integer
        Get
            Return m_intBackupSetId
        End Get
    End Property

    ''' <summary>
    ''' The backup set's position (FILE = n) inside its backup file.
    ''' </summary>
    Public ReadOnly Property Position() As Integer
        Get
            Return m_intPosition
        End Get
    End Property

    ''' <summary>
    ''' The msdb type code as a backup type. I and L map to their members; D, F and any other
    ''' code restore as a database backup (D).
    ''' </summary>
    Public ReadOnly Property BackupType() As DatabaseBASE.BackupTypeEnum
        Get
            Select Case UCase(Trim(m_strFileType))
                Case "L" : Return DatabaseBASE.BackupTypeEnum.L
                Case "I" : Return DatabaseBASE.BackupTypeEnum.I
                Case Else : Return DatabaseBASE.BackupTypeEnum.D
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The type as the lists show it and the restore reads it: DATA, DIFFERENTIAL, LOG or
    ''' FILE/FILEGROUP; any other code is returned as it is.
    ''' </summary>
    Public ReadOnly Property Type() As String
        Get
            Select Case UCase(Trim(m_strFileType))
                Case "D" : Return "DATA"
                Case "I" : Return "DIFFERENTIAL"
                Case "L" : Return "LOG"
                Case "F" : Return "FILE/FILEGROUP"
                Case Else : Return m_strFileType
            End Select
        End Get
    End Property

    Public ReadOnly Property FinishDate() As DateTime
        Get
            Return m_dtmFinishDate
        End Get
    End Property

    Public ReadOnly Property ExpirationDate() As DateTime
        Get
            Return m_dtmExpirationDate
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return m_strDescription
        End Get
    End Property

End Class
