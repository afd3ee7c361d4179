''' <summary>
''' The backup sets held in one backup file, read once when built through the server's
''' BackupHeaderCommand (EP_VDI_RESTORE with @HEADER_ONLY = 1), which also opens compressed and
''' encrypted files. Errors leave the constructor.
''' </summary>
Public Class BackupFileHeaderCollection
    Inherits CollectionBase

    Private m_objServer As SQLServerBASE

    Public Sub New(ByRef objServer As SQLServerBASE, ByVal strFileName As String, ByVal bolCompressed As Boolean, ByVal strEncryptionKey As String, ByVal intFile As Integer)
        m_objServer = objServer
        CreateCollection(strFileName, bolCompressed, strEncryptionKey, intFile)
    End Sub

    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal intIndex As Integer) As BackupFileHeader
        Get
            Return CType(List(intIndex), BackupFileHeader)
        End Get
    End Property

    Private Sub CreateCollection(ByVal strFileName As String, ByVal bolCompressed As Boolean, ByVal strEncryptionKey As String, ByVal intFile As Integer)
        ' RESTORE cannot run inside a transaction, so the command is not wrapped. The timeout is
        ' the one VerifyBackupFile gives the same procedure.
        For Each objRow As DataRow In Server.Query.ExecuteDataSelect(Server.BackupHeaderCommand(strFileName, bolCompressed, strEncryptionKey, intFile), 6000, "", False, Nothing).Rows
            List.Add(New BackupFileHeader(IgnoreNullString(objRow("ServerName"), ""), IgnoreNullString(objRow("DatabaseName"), ""), IgnoreNullInteger(objRow("BackupType"), -1), IgnoreNullDate(objRow("BackupFinishDate"), DateTime.MinValue)))
        Next
    End Sub

End Class
