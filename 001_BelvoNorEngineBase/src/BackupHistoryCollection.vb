''' <summary>
''' Loads SQL Server backup history from msdb into a list of BackupHistory objects as soon as it is
''' constructed, optionally narrowed by database, backup type, age and a row count. The constructor
''' stores the filters and then calls CreateCollection, which builds one SELECT, runs it through the
''' server's Query object and passes each row to the private Add. The result is a snapshot ordered
''' newest first, and nothing refreshes it later. Lookups by file name or by media set scan that
''' list in order.
''' </summary>
Public Class BackupHistoryCollection
    Inherits CollectionBase

    Private m_objServer As SQLServerBASE
    Private m_strDatabaseName As String = ""
    Private m_intDaysFilter As Integer = 0
    Private m_strBackupType As String = ""
    ''' <summary>
    ''' Count limit for the query. Any value of zero or less, including the default -1, means no TOP
    ''' clause is added.
    ''' </summary>
    Private m_intBackupNumSelection As Integer = -1

    Public Sub New(ByRef objServer As SQLServerBASE, ByVal strDatabaseName As String, Optional ByVal intDaysFilter As Integer = 0, Optional ByVal strBackupType As String = "", Optional ByVal IntBackupNumFilter As Integer = -1)

        m_objServer = objServer
        m_strDatabaseName = strDatabaseName
        m_intDaysFilter = intDaysFilter
        m_strBackupType = strBackupType
        m_intBackupNumSelection = IntBackupNumFilter

        CreateCollection()

    End Sub

    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    Private ReadOnly Property DatabaseName() As String
        Get
            Return m_strDatabaseName
        End Get
    End Property

    Private ReadOnly Property DaysFilter() As Integer
        Get
            Return m_intDaysFilter
        End Get
    End Property

    Private ReadOnly Property BackupNumFilter() As Integer
        Get
            Return m_intBackupNumSelection
        End Get
    End Property

    Private ReadOnly Property BackupType() As String
        Get
            Return m_strBackupType
        End Get
    End Property

    Private Sub CreateCollection()

        Dim strSQL As String = ""

        Dim strTopFilterStatement As String = " "
        ' With the DESC ordering below, a value of 5 gives "TOP 5 " and so the five most recently
        ' finished backups.
        If (m_intBackupNumSelection > 0) Then
            strTopFilterStatement = "TOP " & CStr(m_intBackupNumSelection) & " "
        End If

        ' Keeping only family_sequence_number 1 gives one row per media set, so a backup striped
        ' over several devices is listed once, with its first device name.
        strSQL = "SELECT " & strTopFilterStatement & vbNewLine & _
        "bkfam.media_set_id, " & vbNewLine & _
        "bkset.backup_set_id, " & vbNewLine & _
        "bkset.backup_set_uuid, " & vbNewLine & _
        "bkset.backup_finish_date, " & vbNewLine & _
        "bkset.type, " & vbNewLine & _
        "bkset.database_name, " & vbNewLine & _
        "bkset.position, " & vbNewLine & _
        "bkset.last_lsn, " & vbNewLine & _
        "bkfam.physical_device_name, " & vbNewLine & _
        "bkset.expiration_date, " & vbNewLine & _
        "bkset.description " & vbNewLine & _
        "FROM " & vbNewLine & _
        "msdb..backupset bkset " & vbNewLine & _
        "INNER JOIN " & vbNewLine & _
        "msdb..backupmediafamily bkfam " & vbNewLine & _
        vbTab & "ON bkset.media_set_id = bkfam.media_set_id " & vbNewLine & _
        "WHERE " & vbNewLine & _
        "bkfam.family_sequence_number = 1 " & vbNewLine

        ' A name that is blank or only spaces adds no filter. Quotes are doubled so the value
        ' stays inside the N'' literal.
        If Trim(DatabaseName) <> "" Then
            strSQL = strSQL & "AND bkset.database_name = N'" & Replace(DatabaseName, "'", "''") & "' " & vbNewLine
        End If

        ' Unlike the name, the type is not trimmed, so a single space still becomes a filter.
        If BackupType <> "" Then
            strSQL = strSQL & "AND bkset.type = N'" & Replace(BackupType, "'", "''") & "' " & vbNewLine
        End If

        ' The value is added to the current time as it is, so -7 keeps backups finished within the
        ' last seven days. Zero disables the filter.
        If DaysFilter <> 0 Then
            strSQL = strSQL & "AND bkset.backup_finish_date >= DATEADD(DAY, " & DaysFilter & ", GETDATE()) " & vbNewLine
        End If

        strSQL = strSQL & "ORDER BY " & vbNewLine & _
        "bkset.backup_finish_date DESC"

        Dim objRow As DataRow

        ' Null columns are replaced by defaults: -1 for ids and position, empty strings for text
        ' and DateTime.MinValue for dates. Callers therefore see those values rather than DBNull.
        For Each objRow In Server.Query.ExecuteDataSelect(strSQL, 60, "", True, Nothing).Rows
            Add(IgnoreNullString(objRow("database_name"), ""), IgnoreNullString(objRow("physical_device_name"), ""), IgnoreNullInteger(objRow("media_set_id"), -1), IgnoreNullInteger(objRow("backup_set_id"), -1), IgnoreNullString(objRow("type"), ""), IgnoreNullDate(objRow("backup_finish_date"), DateTime.MinValue), IgnoreNullInteger(objRow("position"), -1), IgnoreNullDate(objRow("expiration_date"), DateTime.MinValue), IgnoreNullString(objRow("description"), ""))
        Next

    End Sub

    ''' <summary>
    ''' Returns the first entry whose file name matches and throws when none does, so callers unsure
    ''' of membership must catch the exception.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal strFileName As String) As BackupHistory
        Get
            Dim objBackupHistory As BackupHistory
            For Each objBackupHistory In List
                If objBackupHistory.File.Name = strFileName Then
                    Return objBackupHistory
                End If
            Next
            Throw New Exception("File " & strFileName & " doesnt exist in the collection")
        End Get
    End Property

    ''' <summary>
    ''' Several backup sets can share one media set. Because the list is newest first, the most
    ''' recent of them is returned. Throws when the id is absent.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal intMediaSetId As Integer) As BackupHistory
        Get
            Dim objBackupHistory As BackupHistory
            For Each objBackupHistory In List
                If objBackupHistory.MediaSetId = intMediaSetId Then
                    Return objBackupHistory
                End If
            Next
            Throw New Exception("MediaSetId " & CStr(intMediaSetId) & " doesnt exist in the collection")
        End Get
    End Property

    ''' <summary>
    ''' Only CreateCollection calls this, and always with every argument. An omitted expiration date
    ''' would arrive as DateTime.MinValue, matching the null default used above.
    ''' </summary>
    Private Sub Add(ByVal strDatabaseName As String, ByVal strFileName As String, ByVal intMediaSetId As Integer, ByVal intBackupSetId As Integer, ByVal strFileType As String, ByVal dtmBackupTime As DateTime, Optional ByVal intPosition As Integer = 0, Optional ByVal dtmExpirationDate As DateTime = Nothing, Optional ByVal strDescription As String = "")
        List.Add(New BackupHistory(Server, strDatabaseName, strFileName, intMediaSetId, intBackupSetId, strFileType, dtmBackupTime, intPosition, dtmExpirationDate, strDescription))
    End Sub
End Class
