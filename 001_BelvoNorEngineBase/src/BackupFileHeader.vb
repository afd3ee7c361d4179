''' <summary>
''' One backup set described in a backup file's header (one row of RESTORE HEADERONLY).
''' </summary>
Public Class BackupFileHeader

    Private m_strServerName As String
    Private m_strDatabaseName As String
    Private m_intBackupType As Integer
    Private m_dtmBackupFinishDate As DateTime

    ''' <param name="intBackupType">RESTORE HEADERONLY BackupType: 1 database, 2 log, 4 file, 5 differential</param>
    Public Sub New(ByVal strServerName As String, ByVal strDatabaseName As String, ByVal intBackupType As Integer, ByVal dtmBackupFinishDate As DateTime)
        m_strServerName = strServerName
        m_strDatabaseName = strDatabaseName
        m_intBackupType = intBackupType
        m_dtmBackupFinishDate = dtmBackupFinishDate
    End Sub

    Public ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property

    Public ReadOnly Property DatabaseName() As String
        Get
            Return m_strDatabaseName
        End Get
    End Property

    ''' <summary>
    ''' The type with the names BackupHistory.Type uses (DATA, LOG, FILE/FILEGROUP, DIFFERENTIAL);
    ''' any other code is returned as its number.
    ''' </summary>
    Public ReadOnly Property BackupType() As String
        Get
            Select Case m_intBackupType
                Case 1 : Return "DATA"
                Case 2 : Return "LOG"
                Case 4 : Return "FILE/FILEGROUP"
                Case 5 : Return "DIFFERENTIAL"
                Case Else : Return m_intBackupType.ToString
            End Select
        End Get
    End Property

    Public ReadOnly Property BackupFinishDate() As DateTime
        Get
            Return m_dtmBackupFinishDate
        End Get
    End Property

End Class
