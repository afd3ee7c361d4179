' Wraps one SQL Server database, known by a server object and a name, and exposes its state,
' sizes, files and maintenance operations by building T-SQL text and running it through
' Server.Query. Type, Status, Updateability, AutoClosed, Collation and DbId cache their first
' successful read in paired value and flag fields, while size, file, schema and history members
' query again or build a fresh object on each access. Changing operations check privileges, run
' the statement and then write an audit entry. Maintenance command text comes from overridable
' builder functions, and nested settings classes render HTML summaries of backup and restore
' choices.
Imports BelvoNor.Engine.Base.DatabasePropertiesBASE
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Globalization

''' <summary>
''' Names reach SQL through EscapeIdentifier inside square brackets or EscapeLiteral inside N'...'
''' literals. New queries should follow the same pattern so that names containing ] or ' still form
''' a single token.
''' </summary>
Public Class DatabaseBASE
#Region " Enums "
    ''' <summary>
    ''' Derived from the database name alone by the Type property. No value is read from the server
    ''' to decide it.
    ''' </summary>
    Public Enum DatabaseTypeEnum
        UserDatabase
        DemoDatabase
        SystemDatabase
        SqlManageDatabase
    End Enum
    ''' <summary>
    ''' The member names match DBCC CHECKDB repair option keywords. DoIntegrityCheck writes the
    ''' chosen name into its audit text.
    ''' </summary>
    Public Enum IntegrityRepairType
        REPAIR_ALLOW_DATA_LOSS
        REPAIR_FAST
        REPAIR_REBUILD
    End Enum
    Public Enum RestoreTypeEnum As Integer
        DATABASE
        [LOG]
    End Enum
    ''' <summary>
    ''' Each Description text becomes the bold heading that RestoreBackupSettings.ToStringHTML
    ''' shows, read through EnumDescription.
    ''' </summary>
    Public Enum RestoreWizardTypeEnum As Integer
        <Description("Restore From A Registered Backup")> Registered
        <Description("Restore To A Specific Point In Time")> PointOfTime
        <Description("Restore From External Source")> External
        <Description("Restore Into New Database")> NewDB
        <Description("Create New Database From Backup File")> NewRegister
        <Description("Create New Database From Point In Time")> NewPointOfTime
        <Description("Create New Database From External File")> NewExternal
    End Enum
#End Region

#Region " Members "
    ' Master object
    Protected m_objServer As SQLServerBASE
    ' Database name
    Protected m_strDatabaseName As String
    ' Database type
    Protected m_enuDatabaseType As DatabaseTypeEnum
    ''' <summary>
    ''' Each value field in this region is paired with a Boolean flag. A getter queries the server
    ''' only while its flag is False and sets the flag after a successful read. Setters and the
    ''' Set...Cache methods fill both the value and the flag directly.
    ''' </summary>
    Protected m_bolDatabaseTypeCache As Boolean = False
    ' Database status
    Protected m_enuDatabaseStatus As StatusEnum
    Protected m_bolDatabaseStatusCache As Boolean
    ' Database updateablity
    Protected m_enuDatabaseUpdateability As UpdateabilityEnum
    Protected m_bolDatabaseUpdateabilityCache As Boolean
    ' Database autoclosed
    Protected m_enuDatabaseAutoClosed As OnOffEnum
    Protected m_bolDatabaseAutoClosedCache As Boolean
    ' Database collation
    Protected m_strCollation As String
    Protected m_bolCollationCache As Boolean = False
    ' Database id
    Private m_intDbId As Integer
    Private m_bolDbIdCache As Boolean = False
    ' If the database is has the SB1 DB structure
    Protected m_bolIsSb1Db As Boolean

    ''' <summary>
    ''' IsSB1Db sets this flag on every read, but that property runs its queries each time
    ''' regardless of the flag.
    ''' </summary>
    Protected m_bolIsSb1DbCache As Boolean = False

    ' Database properties BASE tab
    Protected m_objDatabaseProperties As DatabasePropertiesBASE
    ' Database properties rule tab
    Protected m_objDatabasePropertiesForRule As DatabasePropertiesBASE
    Protected m_bolIsFTS As Boolean

    ' Settings for the database backup
    Public Class DatabaseBackupSettings
        Inherits SettingsObject
        ' The type of backup
        Public Type As BackupTypeEnum = BackupTypeEnum.I
        ' The destination of the backup
        Public Destination As String = ""
        ' Copy the backup to another location
        Public CopyTo As String = ""
        ' If the backup must also be copied to an FTP
        Public FTPSettings As String = ""
        ' The encryption key used bij the backup
        Public EncryptionKey As String = ""
        ''' <summary>
        ''' ToStringHTML shows this only when EncryptionKey is non-empty. The key itself never
        ''' appears in the summary.
        ''' </summary>
        Public EncryptionBIT As String = ""
        ' The degree of compression
        Public CompressionLevel As Integer = 0
        ' The expiration of the new backup
        Public Expiration As Integer = 0
        ''' <summary>
        ''' These three values pass through DoBackup to BackupCommand unchanged, zero included. What
        ''' zero means is decided by the command builder that overrides BackupCommand.
        ''' </summary>
        Public BlockSize As Integer = 0
        Public BufferCount As Integer = 0
        Public MaxTransferSize As Integer = 0
        Public BackupDescription As String = ""
        ' The number of threads
        Public NumberOfThreads As Integer = 1
        ' Backup to
        Public BackupTo As BackupToEnum = BackupToEnum.VirtualDeviceDisk
        Public TsmManagementClass As String = ""
        ''' <summary>
        ''' Sent to BackupCommand as its last argument through DoBackup(settings).
        ''' </summary>
        Public IncludeDateAndTimeValuesInName As Boolean = True

        ''' <summary>
        ''' Builds one HTML fragment: a bold heading for the backup type, then labelled lines. An
        ''' optional setting left empty or zero prints a 'No ...' phrase instead of a value. For
        ''' example, Type D, Destination empty, Expiration 7 and CompressionLevel 0 give Full
        ''' Database Backup, Default server location, Expires after 7 days and No compression.
        ''' </summary>
        Public Overrides Function ToStringHTML() As String
            Dim strRet As New Text.StringBuilder

            strRet.AppendLine("<B>Backup Type: <span style='color: blue;'>")
            Select Case Me.Type
                Case BackupTypeEnum.D
                    strRet.AppendLine("Full Database Backup")
                Case BackupTypeEnum.I
                    strRet.AppendLine("Differential Data Backup")
                Case BackupTypeEnum.L
                    strRet.AppendLine("Transaction Log Backup")
            End Select
            strRet.AppendLine("</span></B><BR><BR>")
            strRet.AppendLine("Using: <span style='color: blue;'>")
            Select Case Me.BackupTo
                Case BackupToEnum.NativeSQL
                    strRet.AppendLine("Native SQL backup")
                Case BackupToEnum.VirtualDeviceDisk
                    strRet.AppendLine("Virtual Device")
                Case BackupToEnum.TsmBackup
                    strRet.AppendLine("TSM Backup")
                Case BackupToEnum.TsmArchive
                    strRet.AppendLine("TSM Archive")
            End Select
            strRet.AppendLine("</span><BR>")
            strRet.AppendLine("Backup Location: <span style='color: blue;'>")
            If Me.Destination = "" Then
                strRet.AppendLine("Default server location")
            Else
                strRet.AppendLine(Me.Destination)
            End If
            strRet.AppendLine("</span><BR>")
            strRet.AppendLine("Expiration: <span style='color: blue;'>")
            If Me.Expiration = 0 Then
                strRet.AppendLine("No expiration")
            Else
                strRet.AppendLine("Expires after " & Me.Expiration & " days")
            End If
            strRet.AppendLine("</span><BR>")
            strRet.AppendLine("Compression: <span style='color: blue;'>")
            If Me.CompressionLevel = 0 Then
                strRet.AppendLine("No compression")
            Else
                strRet.AppendLine("Enabled (Compression level: " & Me.CompressionLevel & ")")
            End If
            strRet.AppendLine("</span><BR>")
            strRet.AppendLine("Encryption: <span style='color: blue;'>")
            If Me.EncryptionKey = "" Then
                strRet.AppendLine("No encryption")
            Else
                strRet.AppendLine("Using " & Me.EncryptionBIT & " encryption")
            End If
            strRet.AppendLine("</span><BR>")
            strRet.AppendLine("FTP Location: <span style='color: blue;'>")
            If Me.FTPSettings = "" Then
                strRet.AppendLine("No FTP copy")
            Else
                strRet.AppendLine("Copy to FTP '" & Me.FTPSettings & "'")
            End If
            strRet.AppendLine("</span><BR>")
            strRet.AppendLine("Copy location: <span style='color: blue;'>")
            If Me.CopyTo = "" Then
                strRet.AppendLine("No additional copy")
            Else
                strRet.AppendLine("Copy to '" & Me.CopyTo & "'")
            End If
            strRet.AppendLine("</span>")
            Return strRet.ToString
        End Function
    End Class

    Public Enum BackupTypeEnum
        <Description("Full Database Backup")> D
        <Description("Transaction Log Backup")> L
        <Description("Differential Data Backup")> I
    End Enum

    ''' <summary>
    ''' VirtualDeviceDisk is 0 by declaration order. Reordering the members changes the numbers
    ''' behind any stored settings.
    ''' </summary>
    Public Enum BackupToEnum As Integer
        VirtualDeviceDisk
        NativeSQL
        TsmBackup
        TsmArchive
    End Enum

#End Region

#Region " Properties "

    ''' <summary>
    ''' Holds a snapshot of log and data space in bytes, filled once by the constructor. The values
    ''' never refresh, so read SizeAllocation again to get current numbers.
    ''' </summary>
    Public Class DatabaseSizeAllocation
        Protected m_objServer As SQLServerBASE
        Protected m_objDatabase As DatabaseBASE
        Protected m_lngLogTotalSize As Long
        Protected m_lngLogFreeSize As Long
        Protected m_lngLogUsedSize As Long
        Protected m_lngDataTotalSize As Long
        Protected m_lngDataFreeSize As Long
        Protected m_lngDataUsedSize As Long


        ' Standard empty constructor
        Public Sub New()

        End Sub

        ' Normal constructor
        Public Sub New(ByRef objServer As SQLServerBASE, ByRef objDatabase As DatabaseBASE)
            ' The empty constructor leaves the server and database unset and every size at zero.
            ' Only this constructor loads any values.
            m_objServer = objServer
            m_objDatabase = objDatabase

            ' Load values for database size allocation
            LoadValuesLog()
            ' LoadValuesData subtracts LogTotal and LogFree, so the log values must be loaded
            ' first. If these calls were swapped, the data figures would equal the raw query
            ' values.
            LoadValuesData()
        End Sub

        ' Server Object
        Protected ReadOnly Property Server() As SQLServerBASE
            Get
                Return m_objServer
            End Get
        End Property

        ' Database
        Protected ReadOnly Property Database() As DatabaseBASE
            Get
                Return m_objDatabase
            End Get
        End Property

        ' Get log file information
        Protected Sub LoadValuesLog()
            ' Runs DBCC SQLPERF(LOGSPACE), which returns one row per database holding its name,
            ' log size in megabytes and percent of log used. The loop picks the row whose first
            ' column equals Database.Name exactly. If no row matches, all three log fields stay
            ' zero.
            Dim objLogRow As DataRow
            Dim strTempSize As String
            Dim strTempUsedPercentage As String
            ' Run and load log file information
            For Each objLogRow In Server.Query.ExecuteDataSelect("DBCC SQLPERF(LOGSPACE)", 60, "", True, Nothing).Rows
                ' Check if the database in the row is the current database
                If IgnoreNullString(objLogRow.Item(0), "") = Database.Name Then
                    ' Cache values
                    strTempSize = IgnoreNullString(objLogRow.Item(1), "")
                    strTempUsedPercentage = IgnoreNullString(objLogRow.Item(2), "")
                    ' Remove + and " " characters
                    If strTempSize.Contains("+") Then strTempSize = strTempSize.Substring(0, strTempSize.IndexOf("+") - 1)
                    If strTempUsedPercentage.Contains("+") Then strTempUsedPercentage = strTempUsedPercentage.Substring(0, strTempUsedPercentage.IndexOf("+") - 1)
                    ' Correct decimal separator (replace , with . for correct calculation if the values is returned in an invariant culture
                    If strTempSize.Contains(".") AndAlso _
                       NumberFormatInfo.CurrentInfo.NumberDecimalSeparator <> "." Then
                        strTempSize = strTempSize.Replace(".", NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
                    End If
                    If strTempUsedPercentage.Contains(".") AndAlso _
                       NumberFormatInfo.CurrentInfo.NumberDecimalSeparator <> "." Then
                        strTempUsedPercentage = strTempUsedPercentage.Replace(".", NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
                    End If
                    ' Set the variable
                    m_lngLogTotalSize = CLng(strTempSize) * 1024 * 1024
                    m_lngLogUsedSize = CLng(m_lngLogTotalSize * CLng(strTempUsedPercentage) / 100)
                    m_lngLogFreeSize = m_lngLogTotalSize - m_lngLogUsedSize
                    ' Check if the free size is above or zero
                    If m_lngLogFreeSize < 0 Then
                        m_lngLogFreeSize = 0
                    End If
                    ' Done
                    Exit For
                End If
            Next
            ' Return the value
            Return
        End Sub

        ' Get data file information
        Protected Sub LoadValuesData()
            ' Runs sp_spaceused inside the target database. It takes the second and third columns
            ' of the first returned row, each a number followed by a unit such as KB, MB or GB.
            ' Only the first row is read.
            Dim objLogRow As DataRow
            Dim strReserved As String = ""
            Dim lngReserved As Long = 0
            Dim strData As String = ""
            Dim lngData As Long = 0
            ' Run and load data file information
            For Each objLogRow In Server.Query.ExecuteDataSelect("EXEC [" & EscapeIdentifier(Database.Name) & "]..sp_spaceused", 60, "", True, Nothing).Rows
                ' Cache values
                strReserved = IgnoreNullString(objLogRow.Item(1), "")
                strData = IgnoreNullString(objLogRow.Item(2), "")
                ' Done
                Exit For
            Next
            ' Correct decimal separator (replace , with . for correct calculation if the values is returned in an invariant culture
            If strReserved.Contains(".") AndAlso _
               NumberFormatInfo.CurrentInfo.NumberDecimalSeparator <> "." Then
                strReserved = strReserved.Replace(".", NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If
            If strData.Contains(".") AndAlso _
               NumberFormatInfo.CurrentInfo.NumberDecimalSeparator <> "." Then
                strData = strData.Replace(".", NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
            End If
            ' Set according to KB, MB or GB
            If strReserved.ToUpper.Contains("KB") Then
                lngReserved = CLng(strReserved.Replace("KB", "").Replace(" ", "")) * 1024
            ElseIf strReserved.ToUpper.Contains("MB") Then
                lngReserved = CLng(strReserved.Replace("MB", "").Replace(" ", "")) * 1024 * 1024
            ElseIf strReserved.ToUpper.Contains("GB") Then
                lngReserved = CLng(strReserved.Replace("GB", "").Replace(" ", "")) * 1024 * 1024 * 1024
            End If
            If strData.ToUpper.Contains("KB") Then
                lngData = CLng(strData.Replace("KB", "").Replace(" ", "")) * 1024
            ElseIf strData.ToUpper.Contains("MB") Then
                lngData = CLng(strData.Replace("MB", "").Replace(" ", "")) * 1024 * 1024
            ElseIf strData.ToUpper.Contains("GB") Then
                lngData = CLng(strData.Replace("GB", "").Replace(" ", "")) * 1024 * 1024 * 1024
            End If
            ' Calculate values
            m_lngDataTotalSize = lngReserved - LogTotal
            m_lngDataFreeSize = lngData - LogFree
            ' Check if the free size is above or zero
            If m_lngDataFreeSize < 0 Then
                m_lngDataFreeSize = 0
            End If
            ' Now calculate other values
            m_lngDataUsedSize = DataTotal - DataFree
            ' Return the value
            Return
        End Sub

        ' Show row with log allocation used in Mbyte
        Public ReadOnly Property LogTotal() As Long
            Get
                ' The value is in bytes, because LoadValuesLog multiplies the megabyte figure by
                ' 1024 twice. The same unit holds for every size property of this class.
                Return m_lngLogTotalSize
            End Get
        End Property

        ' Show row with log allocation used in Mbyte
        Public ReadOnly Property LogUsed() As Long
            Get
                Return m_lngLogUsedSize
            End Get
        End Property

        ' Show row with log allocation free in Mbyte
        Public ReadOnly Property LogFree() As Long
            Get
                Return m_lngLogFreeSize
            End Get
        End Property

        ' Show row with data allocation used in Mbyte
        Public ReadOnly Property DataTotal() As Long
            Get
                Return m_lngDataTotalSize
            End Get
        End Property

        ' Show row with data allocation used in Mbyte
        Public ReadOnly Property DataUsed() As Long
            Get
                Return m_lngDataUsedSize
            End Get
        End Property

        ' Show row with data allocation free in Mbyte
        Public ReadOnly Property DataFree() As Long
            Get
                Return m_lngDataFreeSize
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Counts user tables, their total rows and stored procedures in the named database. The
    ''' counting happens once, in the constructor, so the values are a snapshot.
    ''' </summary>
    Public Class UserObjectsCount
        Protected m_objServer As SQLServerBASE
        Protected m_lngUserTables As Long
        Protected m_lngRowCount As Long
        Protected m_lngStoredProcedureCount As Long
        Protected m_strDatabaseName As String

        Public Sub New(ByRef objServer As SQLServerBASE, ByVal strDatabaseName As String)
            m_objServer = objServer
            m_strDatabaseName = strDatabaseName
            GetCountInfo()
        End Sub

        Protected ReadOnly Property Server() As SQLServerBASE
            Get
                Return m_objServer
            End Get
        End Property

        Protected ReadOnly Property DatabaseName() As String
            Get
                Return m_strDatabaseName
            End Get
        End Property

        Protected Sub GetCountInfo()
            ' Object row for loops
            Dim objRow As DataRow
            ' Load number of user tables
            Dim strSql As String = ""
            ' Joining sysindexes on indid 0 or 1 keeps exactly one row per table, its heap or
            ' clustered index row. COUNT therefore gives the table count, and SUM of rowcnt gives
            ' total rows without counting nonclustered indexes twice. SET NOCOUNT ON keeps
            ' row-count messages out of the result.
            strSql = "SET NOCOUNT ON " & vbNewLine & _
                     "SELECT " & vbNewLine & _
                     "COUNT(obj.[name]) AS [UserTables], " & vbNewLine & _
                     "SUM(ind.[rowcnt]) AS [TotalRowCount] " & vbNewLine & _
                     "FROM " & vbNewLine & _
                     "[" & EscapeIdentifier(DatabaseName) & "]..[sysobjects] obj " & vbNewLine & _
                     "INNER JOIN " & vbNewLine & _
                     "[" & EscapeIdentifier(DatabaseName) & "]..[sysindexes] ind " & vbNewLine & _
                     vbTab & "ON obj.[id] = ind.[id] " & vbNewLine & _
                     "WHERE " & vbNewLine & _
                     "obj.[xtype] = N'U' " & vbNewLine & _
                     "AND ind.[indid] IN (0, 1)"
            ' The aggregate query yields a single row. A database without user tables gives a
            ' count of 0 and a null sum, and 0 is the fallback passed for both.
            For Each objRow In Server.Query.ExecuteDataSelect(strSql, 60, "", True, Nothing).Rows
                ' Cache user tables count
                m_lngUserTables = IgnoreNullLong(objRow("UserTables"), 0)
                ' Cache row count
                m_lngRowCount = IgnoreNullLong(objRow("TotalRowCount"), 0)
                ' Done
                Exit For
            Next
            ' Load stored procedure count
            strSql = "SELECT COUNT(*) FROM [" & EscapeIdentifier(DatabaseName) & "]..[sysobjects] WHERE [xtype] = N'P'"
            ' -1 is the fallback passed for a null scalar, which keeps it apart from a real count
            ' of zero.
            m_lngStoredProcedureCount = IgnoreNullLong(Server.Query.ExecuteScalar(strSql, 60, True, "", True, Nothing), -1)
        End Sub

        ' Get the user tables count
        Public ReadOnly Property UserTables() As Long
            Get
                Return m_lngUserTables
            End Get
        End Property

        ' Get the row count
        Public ReadOnly Property RowCount() As Long
            Get
                Return m_lngRowCount
            End Get
        End Property

        ' Get the stored procedure count
        Public ReadOnly Property StoredProceduresCount() As Long
            Get
                Return m_lngStoredProcedureCount
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds the choices made in the restore wizard. Which fields matter depends on Type, and
    ''' ToStringHTML reads only the fields for the chosen type.
    ''' </summary>
    Public Class RestoreBackupSettings
        Inherits SettingsObject

        Public SelectedBackupHistory As BackupHistory
        Public Type As RestoreWizardTypeEnum = RestoreWizardTypeEnum.Registered
        ' if the restore must be preceded with a full database backup
        Public PerformBackup As Boolean
        ' The physical location of the backup fle
        Public BackupLocation As String
        ' Indicates of the backup file must be compressed
        ' Only possible for custom physical locations
        Public BackupCompress As Boolean
        ' The expiration (in days) of the pre-restore backup
        Public BackupExpirationDays As Integer
        Public NewDatabaseName As String
        ' Additional information for CREATE NEW DATABASE FROM BACKUP FILE AND FROM POINT IN TIME
        ' Also used for restore into a different location
        Public NewDatabaseDataLocation As String
        Public NewDatabaseLogLocation As String
        Public BackupFileName As String
        Public BackupFileType As BackupTypeEnum
        Public BackupFilePosition As Integer = 0
        Public BackupSetId As Integer
        ' Additional information for restore or create new database from point in time
        Public RestorePointInTimeValue As DateTime
        ' Additional information for restore or create new database from external file
        Public ExternalBackupFile As String = ""
        ' Additional information for restore or create new database from point in time
        ' which files are to be restored
        Public RestorePotFilesCollection As ArrayList
        ''' <summary>
        ''' Adds (KEEP OPEN) to the summary for every case except External. No other member shown
        ''' here reads it.
        ''' </summary>
        Public KeepOpen As Boolean = False

        ' Enumeration of the restore wizard for a database
        Public Enum RestoreExistingTypeEnum
            REGISTERED
            POINTOFTIME
        End Enum

        ' Enumeration of the restore wizard for a database
        Public Enum RestoreNewDatabaseTypeEnum
            EXISTING
            EXTERNAL
        End Enum

        ''' <summary>
        ''' Builds the summary for the chosen wizard type. NewPointOfTime, NewRegister and
        ''' NewExternal return directly from their case. Registered, PointOfTime, External and NewDB
        ''' continue to the shared section that reports the optional pre-restore full backup. NewDB
        ''' has no case of its own, so it produces only that shared section.
        ''' </summary>
        Public Overrides Function ToStringHTML() As String
            Dim strRet As String = ""
            Select Case Type
                Case RestoreWizardTypeEnum.Registered
                    strRet &= "<b>" & EnumDescription(Type) & "</b><br><br>"
                    strRet &= "Restore from: <span style='color:blue;'>"
                    If BackupFileName = "" Then
                        strRet &= "No backup set was selected"
                    Else
                        strRet &= BackupFileName
                    End If
                    If KeepOpen Then strRet &= " (KEEP OPEN)"
                    strRet &= "</span><br><br>"
                Case RestoreWizardTypeEnum.PointOfTime
                    strRet &= "<b>" & EnumDescription(Type) & "</b><br>"
                    strRet &= "Restore from: <span style='color:blue;'>"
                    If RestorePointInTimeValue.ToString = "" Then
                        strRet &= "No Point Of Time Selected"
                    Else
                        strRet &= RestorePointInTimeValue
                    End If
                    If KeepOpen Then strRet &= " (KEEP OPEN)"
                    strRet &= "</span><br>"
                    strRet &= "<br> Restoring from files: <span style='color:blue;'><br>"
                    ' Reads the list field directly, so the list must already exist. Filling it
                    ' through RestorePotFileCol creates it first.
                    If RestorePotFilesCollection.Count > 0 Then
                        For Each objRestorFile As String In RestorePotFilesCollection
                            strRet &= " - " & objRestorFile.ToString()
                            strRet &= "<br>"
                        Next
                    End If
                    strRet &= "</span><br>"
                Case RestoreWizardTypeEnum.NewPointOfTime
                    strRet &= "<b>" & EnumDescription(Type) & "</b>"
                    strRet &= "</span><br><br>"
                    strRet &= "Restore to point in time: <span style='color:blue;'>"
                    ' Comparing a DateTime with Nothing tests for its default value,
                    ' DateTime.MinValue. An unset time therefore prints the placeholder text.
                    If RestorePointInTimeValue = Nothing Then
                        strRet &= "No time Specify"
                    Else
                        strRet &= RestorePointInTimeValue
                    End If
                    If KeepOpen Then strRet &= " (KEEP OPEN)"
                    strRet &= "</span><br>"
                    strRet &= "New Database Name: <span style='color:blue;'>"
                    If NewDatabaseName = "" Then
                        strRet &= "No new Database name "
                    Else
                        strRet &= NewDatabaseName
                    End If
                    strRet &= "</span><br>"
                    ' An empty location prints only the label, with no value after it.
                    If NewDatabaseDataLocation = "" Then
                        strRet &= "New Database location"
                    Else
                        strRet &= "New Database location: <span style='color:blue;'>" & NewDatabaseDataLocation

                    End If
                    strRet &= "</span><br>"
                    If NewDatabaseLogLocation = "" Then
                        strRet &= "New Log location"
                    Else
                        strRet &= "New Log location: <span style='color:blue;'>" & NewDatabaseLogLocation
                    End If
                    strRet &= "</span><br>"
                    strRet &= "<br>"
                    strRet &= "Restoring from files: <span style='color:blue;'><br>"
                    If RestorePotFilesCollection.Count > 0 Then
                        For Each strFile As String In RestorePotFilesCollection
                            strRet &= " - " & strFile.ToString()
                            strRet &= "<br>"
                        Next
                    End If
                    strRet &= "</span><br>"
                    Return strRet
                Case RestoreWizardTypeEnum.NewRegister
                    strRet &= "<b>" & EnumDescription(Type) & "</b><br><br>"
                    If NewDatabaseName = "" Then
                        strRet &= "New Database Name"
                    Else
                        strRet &= "New Database Name: <span style='color:blue;'>" & NewDatabaseName
                    End If
                    If KeepOpen Then strRet &= " (KEEP OPEN)"
                    strRet &= "</span><br><br>"
                    If BackupFileName = "" Then
                        strRet &= "Backup File Name"
                    Else
                        strRet &= "Backup File Name: <span style='color:blue;'>" & BackupFileName
                    End If
                    strRet &= "</span><br><br>"
                    If NewDatabaseDataLocation = "" Then
                        strRet &= "New Database location"
                    Else
                        strRet &= "New Database location: <span style='color:blue;'>" & NewDatabaseDataLocation
                    End If
                    strRet &= "</span><br><br>"
                    If NewDatabaseLogLocation = "" Then
                        strRet &= "New Log location"
                    Else
                        strRet &= "New Log location: <span style='color:blue;'>" & NewDatabaseLogLocation
                    End If
                    strRet &= "</span><br><br>"
                    Return strRet
                Case RestoreWizardTypeEnum.External
                    strRet &= "<b>" & EnumDescription(Type) & "</b><br><br>"
                    If ExternalBackupFile = "" Then
                        strRet &= "No External Backup File Name"
                    Else
                        strRet &= "External Backup File Name: <span style='color:blue;'>" & ExternalBackupFile
                    End If
                Case RestoreWizardTypeEnum.NewExternal
                    strRet &= "<b>" & EnumDescription(Type) & "</b><br>"
                    strRet &= "</span><br>"
                    strRet &= "New Database Name: <span style='color:blue;'>"
                    If NewDatabaseName = "" Then
                        strRet &= "No new Database name "
                    Else
                        strRet &= NewDatabaseName
                    End If

                    If KeepOpen Then strRet &= " (KEEP OPEN)"
                    strRet &= "</span><br><br>"
                    If NewDatabaseDataLocation = "" Then
                        strRet &= "New Database location"
                    Else
                        strRet &= "New Database location: <span style='color:blue;'>" & NewDatabaseDataLocation

                    End If
                    strRet &= "</span><br><br>"
                    If NewDatabaseLogLocation = "" Then
                        strRet &= "New Log location"
                    Else
                        strRet &= "New Log location: <span style='color:blue;'>" & NewDatabaseLogLocation
                    End If
                    strRet &= "</span><br><br>"
                    If ExternalBackupFile = "" Then
                        strRet &= "No External Backup File Name"
                    Else
                        strRet &= "External Backup File Name: <span style='color:blue;'>" & ExternalBackupFile
                    End If
                    Return strRet
            End Select
            ' Reached only by the types that did not return above. It closes the span left open by
            ' the case.
            strRet &= "</span><br>"
            ' Example: PerformBackup True, BackupLocation empty, BackupCompress False and
            ' BackupExpirationDays 0 print YES, Default location, False and None. Zero or a
            ' negative number of days both print None.
            If PerformBackup Then
                strRet &= "Perform full backup before restore: <span style='color:blue;'>YES</span><br>"
                strRet &= "Backup to: <span style='color:blue;'>"
                If BackupLocation = "" Then
                    strRet &= "Default location"
                Else
                    strRet &= BackupLocation
                End If
                strRet &= "</span><br>"
                strRet &= "Use compression: <span style='color:blue;'>" & BackupCompress.ToString & "</span><br>"
                strRet &= "Backup expiration: <span style='color:blue;'>"
                If BackupExpirationDays > 0 Then
                    strRet &= "After " & BackupExpirationDays.ToString & " days"
                Else
                    strRet &= "None"
                End If
                strRet &= "</span><br>"
            Else
                strRet &= "Perform full backup before restore: <span style='color:blue;'>NO</span><br>"
            End If
            Return strRet
        End Function

        ''' <summary>
        ''' Creates the list on first access and returns the same instance afterwards. Items added
        ''' through it are therefore the ones ToStringHTML lists.
        ''' </summary>
        Public ReadOnly Property RestorePotFileCol() As ArrayList
            Get
                If RestorePotFilesCollection Is Nothing Then
                    RestorePotFilesCollection = New ArrayList()
                End If
                Return RestorePotFilesCollection
            End Get
        End Property

    End Class

#End Region

#Region " Constructor "

    ' Parameterized constructor, expects the server and database name
    Public Sub New(ByRef objServer As SQLServerBASE, ByVal strDatabaseName As String)
        ' Only stores the server and the name; no query runs until a property is read. Building an
        ' object for a database that does not exist does not fail here.
        m_objServer = objServer
        m_strDatabaseName = strDatabaseName
    End Sub

    ' Doubles closing brackets for use inside a bracketed identifier
    Private Shared Function EscapeIdentifier(ByVal strName As String) As String
        ' Example: the name a]b becomes a]]b, so [a]]b] is still one bracketed identifier. Callers
        ' add the outer brackets themselves.
        Return Replace(strName, "]", "]]")
    End Function

    ' Doubles single quotes for use inside a quoted string literal
    Private Shared Function EscapeLiteral(ByVal strValue As String) As String
        ' Example: it's becomes it''s, which keeps the value inside N'...' as a single literal.
        Return Replace(strValue, "'", "''")
    End Function

#End Region

#Region " Properties: Database Properties/Basics "

    ' The master Server object
    Public Overridable ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    ' Name of the Database object
    Public ReadOnly Property Name() As String
        Get
            ' Set only in the constructor, which is why the name-based caches in this class never
            ' go stale.
            Return m_strDatabaseName
        End Get
    End Property

    ' Type of the Database object
    Public ReadOnly Property Type() As DatabaseTypeEnum
        Get
            ' Classifies the database from its lower-cased name alone. Master and MASTER both
            ' count as system databases, AdventureWorks counts as a demo database, and any other
            ' name is a user database. The result is cached on first read.
            If Not m_bolDatabaseTypeCache Then
                Select Case Name.ToLower
                    Case "master", "model", "tempdb", "msdb", "sqlmanage"
                        m_enuDatabaseType = DatabaseTypeEnum.SystemDatabase
                    Case "sqlmanage"
                        m_enuDatabaseType = DatabaseTypeEnum.SqlManageDatabase
                    Case "northwind", "pubs", "adventureworks", "adventureworksdw"
                        m_enuDatabaseType = DatabaseTypeEnum.DemoDatabase
                    Case Else
                        m_enuDatabaseType = DatabaseTypeEnum.UserDatabase
                End Select
                m_bolDatabaseTypeCache = True
            End If
            Return m_enuDatabaseType
        End Get
    End Property

    ' Status of the database
    Public Overridable Property Status() As StatusEnum
        Get
            ' The CASE maps each DATABASEPROPERTYEX status text to the number that StatusEnum is
            ' cast from: ONLINE 2, OFFLINE 1, RESTORING 3, RECOVERING 4, SUSPECT 5, and anything
            ' else 0.
            If Not m_bolDatabaseStatusCache Then
                Try
                    m_enuDatabaseStatus = CType(IgnoreNullInteger(Server.Query.ExecuteScalar("SELECT (CASE CAST(DATABASEPROPERTYEX(N'" & EscapeLiteral(Name) & "', N'Status') AS NVARCHAR(80)) WHEN N'ONLINE' THEN 2 WHEN N'OFFLINE' THEN 1 WHEN N'RESTORING' THEN 3 WHEN N'RECOVERING' THEN 4 WHEN N'SUSPECT' THEN 5 ELSE 0 END) AS N'Status'", 60, True, "", True, Nothing), 0), StatusEnum)
                    ' An UNKNOWN result is turned into an exception so the catch leaves the cache
                    ' flag off. This read returns the unknown value, and the next read queries
                    ' again.
                    If Not m_enuDatabaseStatus <> StatusEnum.UNKNOWN Then
                        Throw New Exception("Unable to read database status")
                    End If
                    m_bolDatabaseStatusCache = True
                Catch ex As Exception
                    m_bolDatabaseStatusCache = False
                End Try
            End If
            Return m_enuDatabaseStatus
        End Get
        Set(ByVal value As StatusEnum)
            ' Assigning UNKNOWN does nothing. The enum name is written after SET in ALTER
            ' DATABASE, so TakeOffline and BringOnline rely on OFFLINE and ONLINE being valid SQL
            ' keywords. WITH ROLLBACK IMMEDIATE rolls back open transactions in other sessions
            ' instead of waiting for them.
            If Not value = StatusEnum.UNKNOWN Then
                ' Check if the database is a system database
                If Type = DatabaseTypeEnum.SystemDatabase Then
                    Throw New Exception("Unable to change status of system databases")
                End If
                ' Change the status
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & EscapeIdentifier(Name) & "] SET " & value.ToString & " WITH ROLLBACK IMMEDIATE", 60, "", Nothing)
                ' Set the cache
                m_enuDatabaseStatus = value
                m_bolDatabaseStatusCache = True
                ' Add the information to the audit trail table
                Server.Audit("Database Properties", "Change database property [Status]", "Database Status changed to [" & value.ToString & "]", Name, "")
            End If
        End Set
    End Property

    ' Set the status cache to a value it already have
    Public Sub SetStatusCache(ByVal enuDatabaseStatus As StatusEnum)
        ' Seeds the cache with a status the caller already has, for example from one query over
        ' many databases. The next Status read then makes no round trip. Nothing is checked
        ' against the server.
        m_enuDatabaseStatus = enuDatabaseStatus
        m_bolDatabaseStatusCache = True
    End Sub

    ' Updateability of the database
    Public Overridable Property Updateability() As UpdateabilityEnum
        Get
            ' Maps READ_ONLY to 1 and READ_WRITE to 2. Any other value gives 0, which is treated
            ' as UNKNOWN and retried on the next read.
            If Not m_bolDatabaseUpdateabilityCache Then
                Try
                    m_enuDatabaseUpdateability = CType(IgnoreNullInteger(Server.Query.ExecuteScalar("SELECT (CASE CAST(DATABASEPROPERTYEX(N'" & EscapeLiteral(Name) & "', N'Updateability') AS NVARCHAR(80)) WHEN N'READ_ONLY' THEN 1 WHEN N'READ_WRITE' THEN 2 ELSE 0 END) AS N'Updateability'", 60, True, "", True, Nothing), 0), UpdateabilityEnum)
                    If Not m_enuDatabaseUpdateability <> UpdateabilityEnum.UNKNOWN Then
                        Throw New Exception("Unable to read database updateability")
                    End If
                    m_bolDatabaseUpdateabilityCache = True
                Catch ex As Exception
                    m_bolDatabaseUpdateabilityCache = False
                End Try
            End If
            Return m_enuDatabaseUpdateability
        End Get
        Set(ByVal value As UpdateabilityEnum)
            ' This setter also requires the DatabaseAdministrator privilege. The check comes after
            ' the system database test and before the ALTER statement runs.
            If Not value = UpdateabilityEnum.UNKNOWN Then
                ' Check if the database is a system database
                If Type = DatabaseTypeEnum.SystemDatabase Then
                    Throw New Exception("Unable to change updateability of system databases")
                End If
                ' Check securty
                Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
                ' Change the updateability
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & EscapeIdentifier(Name) & "] SET " & value.ToString & " WITH ROLLBACK IMMEDIATE", 60, "", Nothing)
                ' Set the cache
                m_enuDatabaseUpdateability = value
                m_bolDatabaseUpdateabilityCache = True
                ' Add the information to the audit trail table
                Server.Audit("Database Properties", "Change database property [Updateability]", "Database Updateability changed to [" & value.ToString & "]", Name, "")
            End If
        End Set
    End Property

    ' Set the updateability cache to a value it already have
    Public Sub SetUpdateabilityCache(ByVal enuDatabaseUpdateability As UpdateabilityEnum)
        m_enuDatabaseUpdateability = enuDatabaseUpdateability
        m_bolDatabaseUpdateabilityCache = True
    End Sub

    ' AutoClosed of the database
    Public Overridable Property AutoClosed() As OnOffEnum
        Get
            ' IsAutoClose returns 0 or 1, and the CASE shifts these to 1 and 2 so that 0 stays
            ' free for UNKNOWN. Example: auto close on returns 1, which becomes 2.
            If Not m_bolDatabaseAutoClosedCache Then
                Try
                    m_enuDatabaseAutoClosed = CType(IgnoreNullInteger(Server.Query.ExecuteScalar("SELECT (CASE CAST(DATABASEPROPERTYEX(N'" & EscapeLiteral(Name) & "', N'IsAutoClose') AS INT) WHEN 0 THEN 1 WHEN 1 THEN 2 ELSE 0 END) AS N'IsAutoClose'", 60, True, "", True, Nothing), 0), OnOffEnum)
                    If Not m_enuDatabaseAutoClosed <> OnOffEnum.UNKNOWN Then
                        Throw New Exception("Unable to read database autoclosed value")
                    End If
                    m_bolDatabaseAutoClosedCache = True
                Catch ex As Exception
                    m_bolDatabaseAutoClosedCache = False
                End Try
            End If
            Return m_enuDatabaseAutoClosed
        End Get
        Set(ByVal value As OnOffEnum)
            ' Change the autoclose setting
            If Not value = OnOffEnum.UNKNOWN Then
                ' The enum name follows SET AUTO_CLOSE directly, so every OnOffEnum member other
                ' than UNKNOWN must be a name SQL Server accepts there.
                Server.Query.ExecuteNonQuery("ALTER DATABASE [" & EscapeIdentifier(Name) & "] SET AUTO_CLOSE " & value.ToString & " WITH ROLLBACK IMMEDIATE", 60, "", Nothing)
                ' Set the cache
                m_enuDatabaseAutoClosed = value
                m_bolDatabaseAutoClosedCache = True
                ' Add the information to the audit trail table
                Server.Audit("Database Properties", "Change database property [AutoClose]", "Database AutoClose changed to [" & value.ToString & "]", Name, "")
            End If
        End Set
    End Property

    ' Set the autoclosed cache to a value it already have
    Public Sub SetAutoClosedCache(ByVal enuDatabaseAutoClosed As OnOffEnum)
        ' Seeds the auto close cache without a query, in the same way SetStatusCache does for the
        ' status.
        m_enuDatabaseAutoClosed = enuDatabaseAutoClosed
        m_bolDatabaseAutoClosedCache = True
    End Sub

    ' Owner of the database object
    Public ReadOnly Property Owner() As String
        Get
            ' Not cached: each read runs sp_helpdb for this name and returns the owner column of
            ' the first row. No row, or any error, gives an empty string.
            Try
                Dim strSQL As String = "EXEC master..sp_helpdb N'" & EscapeLiteral(Name) & "'"
                For Each objRow As DataRow In Server.Query.ExecuteDataSelect(strSQL, 60, "", True, Nothing).Rows
                    Return IgnoreNullString(objRow("owner"), "")
                Next
                Return ""
            Catch ex As Exception
                ' no owner
                Return ""
            End Try
        End Get
    End Property

    ' Collation of the database object
    Public ReadOnly Property Collation() As String
        Get
            ' An empty result is treated as a failure, so the flag stays off. That read still
            ' returns the empty string, and the next read queries again.
            If Not m_bolCollationCache Then
                Try
                    m_strCollation = CStr(Server.Query.ExecuteScalar("SELECT DATABASEPROPERTYEX(N'" & EscapeLiteral(Name) & "', N'Collation')", 60, True, "", True, Nothing))
                    If m_strCollation = "" Then
                        Throw New Exception("Error reading database collation")
                    End If
                    m_bolCollationCache = True
                Catch ex As Exception
                    m_bolCollationCache = False
                End Try
            End If
            Return m_strCollation
        End Get
    End Property

    ' Allocation information about the database
    Public ReadOnly Property SizeAllocation() As DatabaseSizeAllocation
        Get
            ' Each access builds a new DatabaseSizeAllocation, which runs two server queries in
            ' its constructor. Keep the returned object when reading several of its values.
            Return New DatabaseSizeAllocation(Server, Me)
        End Get
    End Property

    ' Size of the Database object
    Public ReadOnly Property Size(Optional ByVal bolFormatSize As Boolean = True) As String
        Get
            ' sysfiles reports size in 8 KB pages, so the sum is multiplied by 8192. Example: 1280
            ' pages give 10485760 bytes. This sum covers data and log files together, and with
            ' bolFormatSize False the byte count is returned as plain digits.
            Try
                Dim strSQL As String = ""
                Dim lngSize As Long = 0
                strSQL = "SELECT SUM([size]) FROM [" & EscapeIdentifier(m_strDatabaseName) & "]..[sysfiles]"
                lngSize = IgnoreNullLong(Server.Query.ExecuteScalar(strSQL, 60, True, "", True, Nothing), -1) * 8192
                If bolFormatSize Then
                    Return FormatBytes(lngSize, True)
                Else
                    Return CStr(lngSize)
                End If
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    ' Size of the data files of the database object on the given drive
    Public ReadOnly Property DataSizeOnDrive(ByVal strLogicalDrive As String) As Long
        Get
            Try
                ' Parses the unformatted text from DataSize(False, drive) back into a Long. A
                ' parse or query error gives 0.
                Return CLng(DataSize(False, strLogicalDrive))
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    ' Size of the data files of the database object
    Public ReadOnly Property DataSize() As Long
        Get
            ' An empty drive string turns off the drive filter, so all data files are summed.
            Return CLng(DataSize(False, ""))
        End Get
    End Property

    ' Get information about the number of user objects
    Public ReadOnly Property ObjectsCount() As UserObjectsCount
        Get
            ' Each access builds a new UserObjectsCount, which runs its counting queries at once.
            Return New UserObjectsCount(Server, Name)
        End Get
    End Property

    ' Size of the data files of the database object
    Public ReadOnly Property DataSize(ByVal strLogicalDrive As String) As Long
        Get
            Return CLng(DataSize(False, strLogicalDrive))
        End Get
    End Property

    ' Size of the data files of the database object
    Public ReadOnly Property DataSize(ByVal bolShowSizeFormat As Boolean, ByVal strLogicalDrive As String) As String
        Get
            Try
                Dim strSQL As String = ""
                Dim lngSize As Long = 0
                ' In sysfiles, groupid 0 marks log files. Here <> 0 selects data files, and
                ' LogSize uses = 0 for the complement.
                strSQL = "SELECT SUM([size]) FROM [" & EscapeIdentifier(m_strDatabaseName) & "]..[sysfiles] WHERE [groupid] <> 0"
                If Not strLogicalDrive = "" Then
                    ' The drive is reduced to one letter and compared with the first character of
                    ' each file path. Example: ' d:\ ' trims to 'D:\', loses ':' and '\', and
                    ' becomes 'D', which matches files under D:. Single quotes are doubled so the
                    ' value stays inside the literal.
                    strSQL &= " AND LEFT([filename], 1) = N'" & Trim(strLogicalDrive).ToUpper.Replace(":", "").Replace("\", "").Replace("'", "''") & "'"
                End If
                lngSize = IgnoreNullLong(Server.Query.ExecuteScalar(strSQL, 60, True, "", True, Nothing), -1) * 8192
                If bolShowSizeFormat Then
                    Return FormatBytes(lngSize, True)
                Else
                    Return CStr(lngSize)
                End If
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    ' Size of the log files of the database object
    Public ReadOnly Property LogSizeOnDrive(ByVal strLogicalDrive As String) As Long
        Get
            Try
                Return CLng(LogSize(False, strLogicalDrive))
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    ' Size of the log files of the database object
    Public ReadOnly Property LogSize() As Long
        Get
            Return CLng(LogSize(False, ""))
        End Get
    End Property

    ' Size of the log files of the database object
    Public ReadOnly Property LogSize(ByVal strLogicalDrive As String) As Long
        Get
            Return CLng(LogSize(False, strLogicalDrive))
        End Get
    End Property

    ' Size of the log files of the database object
    Public ReadOnly Property LogSize(ByVal bolShowSizeFormat As Boolean, ByVal strLogicalDrive As String) As String
        Get
            Try
                Dim strSQL As String = ""
                Dim lngSize As Long = 0
                ' Uses the same page arithmetic and drive filter as DataSize, restricted to
                ' groupid 0, the log files.
                strSQL = "SELECT SUM([size]) FROM [" & EscapeIdentifier(m_strDatabaseName) & "]..[sysfiles] WHERE [groupid] = 0"
                If Not strLogicalDrive = "" Then
                    strSQL &= " AND LEFT([filename], 1) = N'" & Trim(strLogicalDrive).ToUpper.Replace(":", "").Replace("\", "").Replace("'", "''") & "'"
                End If
                lngSize = IgnoreNullLong(Server.Query.ExecuteScalar(strSQL, 60, True, "", True, Nothing), -1) * 8192
                If bolShowSizeFormat Then
                    Return FormatBytes(lngSize, True)
                Else
                    Return CStr(lngSize)
                End If
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    ' Collection of DatabaseFiles related to the database object
    Public ReadOnly Property DatabaseFiles() As DatabaseFileCollection
        Get
            ' Each access builds a new collection, so loops over DatabaseFiles in this class load
            ' the file list again every time.
            Return New DatabaseFileCollection(Server, Name)
        End Get
    End Property

    ' Size of all database files related to the database object on a given drive
    Public Function SizeInDrive(ByVal strDrive As String) As Long
        ' Sums DatabaseFile.Size over files whose path starts with the given drive letter,
        ' normalized the same way as the SQL filter in DataSize. Any error, including during
        ' enumeration, gives 0. The result is in whatever unit DatabaseFile.Size reports, not
        ' necessarily the bytes DataSize returns.
        Try
            Dim lngSize As Long = 0
            Dim objDatabaseFile As DatabaseFile
            For Each objDatabaseFile In DatabaseFiles
                If Left(objDatabaseFile.FileName, 1).ToUpper = Trim(strDrive).Replace(":", "").Replace("\", "").ToUpper Then
                    lngSize += objDatabaseFile.Size
                End If
            Next
            Return lngSize
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ' Physical path for the database data file
    Public ReadOnly Property DataFile() As String
        Get
            ' Returns the path of the first data file, meaning file group other than 0, in
            ' collection order. A database with several data files reports only that one. No match
            ' or an error gives an empty string.
            Try
                For Each objFile As DatabaseFile In DatabaseFiles
                    If objFile.FileGroupId <> 0 Then
                        Return objFile.FileName
                    End If
                Next
                Return ""
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ' Physical path for the database log file
    Public ReadOnly Property LogFile() As String
        Get
            ' Returns the path of the first file in group 0, the log. No match or an error gives
            ' an empty string.
            Try
                For Each objFile As DatabaseFile In DatabaseFiles
                    If objFile.FileGroupId = 0 Then
                        Return objFile.FileName
                    End If
                Next
                Return ""
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    ' Compatibility level of the Database object
    Public ReadOnly Property CompatibilityLevel() As Integer
        Get
            ' Reads cmptlevel from master..sysdatabases by exact name, with 80 passed as the
            ' fallback when no value comes back. Not cached.
            Return IgnoreNullInteger(Server.Query.ExecuteScalar("SELECT TOP 1 [cmptlevel] FROM master..sysdatabases WHERE [name] = N'" & EscapeLiteral(Name) & "'", 60, True, "", True, Nothing), 80)
        End Get
    End Property

    ' Last restore date of db
    Public ReadOnly Property LastRestoreDate() As String
        Get
            Try
                ' Takes the newest restore_date for this database from msdb..restorehistory and
                ' returns it as text. Any failure yields N/A.
                Return Server.Query.ExecuteScalar( _
                "SELECT TOP 1 [restore_date] FROM msdb..restorehistory WHERE destination_database_name = N'" & EscapeLiteral(Name) & "' ORDER BY restore_date DESC", _
                60, True, "", True, Nothing).ToString
            Catch ex As Exception
                Return "N/A"
            End Try
        End Get
    End Property

    ' Has the database object standby status?
    Public ReadOnly Property IsInStandby() As Boolean
        Get
            ' False is the fallback passed when the property value is null. Queried on every read.
            Return IgnoreNullBoolean(Server.Query.ExecuteScalar("SELECT DATABASEPROPERTYEX(N'" & EscapeLiteral(Name) & "', N'IsInStandby')", 60, True, "", True, Nothing), False)
        End Get
    End Property

#End Region

#Region " Properties: Database Options "

    ' The Id of the database 
    Public ReadOnly Property DbId() As Integer
        Get
            ' DB_ID is looked up once and then cached. A failed lookup leaves the flag off and
            ' returns the field's current value, which is 0 before any success.
            If Not m_bolDbIdCache Then
                Try
                    m_intDbId = CInt(Server.Query.ExecuteScalar("SELECT DB_ID(N'" & EscapeLiteral(Name) & "')", 60, True, "", True, Nothing))
                    m_bolDbIdCache = True
                Catch ex As Exception
                    m_bolDbIdCache = False
                End Try
            End If
            Return m_intDbId
        End Get
    End Property

#End Region

    ' Detach database object
    Public Sub Detach(Optional ByVal objParam As Object = Nothing)
        ' The privilege check comes first, so an unauthorized caller never reaches sp_detach_db.
        ' The name is passed as a quoted literal, and the audit entry is written only if the
        ' detach returns without an exception.
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
        Server.Query.ExecuteNonQuery("EXEC master..sp_detach_db @dbname='" & EscapeLiteral(Name) & "'", 6000, "", Nothing)
        ' Add the information to the audit trail table
        Server.Audit("Server Databases", "Detach database", "Database [" & Name & "] was detached from server", Name, "")
    End Sub

    ' Delete database object
    Public Sub Delete()
        ' DROP DATABASE runs after the privilege check, and a failure there propagates and skips
        ' the audit. Clearing the procedure cache is best effort: its errors are caught so they
        ' cannot block the audit entry for a drop that already happened.
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
        Server.Query.ExecuteNonQuery("DROP DATABASE [" & EscapeIdentifier(Name) & "]", 600, "", Nothing)
        ' Try to clear procedure cache
        Try
            Server.Query.ClearProcedureCache()
        Catch ex As Exception

        End Try
        ' Add the information to the audit trail table
        Server.Audit("Server Databases", "Delete database", "Database [" & Name & "] was deleted from server", Name, "")
    End Sub

    ' Change the owner of the database
    Public Sub ChangeOwner(ByVal strNewOwnerName As String)
        ' sp_changedbowner acts on the current database, which is why Name is passed in the
        ' argument that other calls here leave empty. The new owner's name is embedded as a
        ' literal with its quotes doubled.
        Server.VerifyActivation()
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
        ' Execute the statement
        Server.Query.ExecuteNonQuery("EXEC sp_changedbowner N'" & Replace(strNewOwnerName, "'", "''") & "'", 90, Name, Nothing)
        ' Add the information to the audit trail table
        Server.Audit("Database Properties", "Change database owner", "Database [" & Name & "] owner was changed to [" & strNewOwnerName & "]", Name, "")
    End Sub

    ' Take the database offline
    Public Sub TakeOffline(ByVal objParam As Object)
        ' Goes through the Status setter, so the system database check, the ALTER statement, the
        ' cache update and the audit entry all apply.
        Status = StatusEnum.OFFLINE
    End Sub

    ' Take the database online
    Public Sub BringOnline(ByVal objParam As Object)
        Status = StatusEnum.ONLINE
    End Sub

#Region " Properties: Pages "

    ' Database properties of the database
    Public ReadOnly Property Properties() As DatabasePropertiesBASE
        Get
            ' Created once per DatabaseBASE instance and reused afterwards. The two property page
            ' objects differ only in the two Boolean constructor arguments.
            If m_objDatabaseProperties Is Nothing Then
                m_objDatabaseProperties = New DatabasePropertiesBASE(Server, Name, True, False)
            End If
            Return m_objDatabaseProperties
        End Get
    End Property

    Public ReadOnly Property PropertiesForRule() As DatabasePropertiesBASE
        Get
            If m_objDatabasePropertiesForRule Is Nothing Then
                m_objDatabasePropertiesForRule = New DatabasePropertiesBASE(Server, Name, False, True)
            End If
            Return m_objDatabasePropertiesForRule
        End Get
    End Property

#End Region

#Region " Properties: Pages "

    ' Collection of open connections of the database object
    Public ReadOnly Property Connections() As ConnectionCollection
        Get
            ' Each access builds a new collection, so the connections reflect the server at that
            ' moment.
            Return New ConnectionCollection(Server, Name)
        End Get
    End Property

    ' Collection of database objects
    Public ReadOnly Property Schema() As DatabaseSchemaItemCollection
        Get
            ' An empty type filter is passed here, while SchemaUserTables passes U, the sysobjects
            ' code for user tables.
            Return New DatabaseSchemaItemCollection(Server, Name, "")
        End Get
    End Property

    ' Collection of user tables
    Public ReadOnly Property SchemaUserTables() As DatabaseSchemaItemCollection
        Get
            Return New DatabaseSchemaItemCollection(Server, Name, "U")
        End Get
    End Property

#End Region

#Region " Methods: Backup & Restore - Background "

    ' Command for doing a consistency check and repair
    Public Overridable Function IntegrityCheckCommand(ByVal enuRepairType As IntegrityRepairType, ByVal bolWithIndex As Boolean) As String
        ' The base version returns an empty string. Derived classes override these command
        ' builders, and the matching Do method passes the text unchanged to ExecuteNonQuery.
        Return ""
    End Function

    ' Command for updating the statistics
    Public Overridable Function UpdateStatisticsCommand() As String
        Return ""
    End Function

    ' Command for backing up the database
    Public Overridable Function BackupCommand(ByVal enuBackupType As BackupTypeEnum, ByVal strLocation As String, ByVal intTTL As Integer, ByVal strEncryptionKey As String, ByVal strFtpLocation As String, ByVal strCopyLocation As String, ByVal bolShowProgress As Boolean, ByVal intBlockSize As Integer, ByVal intBufferCount As Integer, ByVal intMaxTransferSize As Integer, ByVal intCompressionLevel As Integer, ByVal strBackupDescription As String, ByVal intNumberOfThreads As Integer, ByVal enuBackupTo As BackupToEnum, ByVal strTsmManagementClass As String, ByVal bolIncludeDateAndTimeInName As Boolean) As String
        ' DoBackup passes every setting positionally in this order, so an override must keep the
        ' same parameter order.
        Return ""
    End Function

    ' Command for doing index optimization
    Public Overridable Function IndexOptimizationCommand(ByVal bolWithRebuild As Boolean, ByVal intRebuildFill As Integer, ByVal bolWithSimpleRecovery As Boolean, ByVal intScanDensityMargin As Integer, ByVal bolImmediateShrinkWhenFinished As Boolean) As Object
        ' Returns Object rather than String, so DoReindex converts the result with CStr before
        ' running it.
        Return ""
    End Function

    ' Command for shrinking the database
    Public Overridable Function ShrinkDatabaseCommand(ByVal bolShrinkLog As Boolean, ByVal bolShrinkDatabase As Boolean, ByVal intFreeSpaceInDatabase As Integer, ByVal intDesiredLogSize As Integer) As String
        Return ""
    End Function

#End Region

#Region " Methods: Backup & Restore "
    ' Method for doing a check and repair
    Public Overridable Sub DoIntegrityCheck(ByVal enuRepairType As IntegrityRepairType, Optional ByVal bolWithIndex As Boolean = True)
        ' Runs the overridden command with 10 * 60 * 1000 = 600000 as the timeout argument. The
        ' repair type and index flag go into the audit text, which is written only after the
        ' command returns.
        Server.VerifyActivation()
        ' Check the security
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
        ' Execute the statement
        Server.Query.ExecuteNonQuery(IntegrityCheckCommand(enuRepairType, bolWithIndex), 10 * 60 * 1000, "", Nothing)
        ' Add the information to the audit trail table
        Server.Audit("Database Optimization", "Database integrity check", "Database integrity check was executed (with indexes: " & bolWithIndex.ToString & ", repair type: " & enuRepairType.ToString & ")", Name, "")
    End Sub

    ' Method for doing a update statitics
    Public Overridable Sub DoUpdateStatistics()
        ' Check the security
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
        Server.VerifyActivation()
        ' Execute the statement
        Server.Query.ExecuteNonQuery(UpdateStatisticsCommand(), 10 * 60 * 1000, "", Nothing)
        ' Add the information to the audit trail table
        Server.Audit("Database Optimization", "Update statistics", "Database updated statistics was executed", Name, "")
    End Sub

    ' Do backup
    Public Sub DoBackup(ByVal objBackupSettings As DatabaseBackupSettings)
        ' Unpacks the settings object into the full overload. It always asks for progress output
        ' and passes no query handler.
        DoBackup(objBackupSettings.Type, objBackupSettings.Destination, objBackupSettings.Expiration, objBackupSettings.EncryptionKey, objBackupSettings.FTPSettings, objBackupSettings.CopyTo, True, objBackupSettings.BlockSize, objBackupSettings.BufferCount, objBackupSettings.MaxTransferSize, objBackupSettings.CompressionLevel, Nothing, objBackupSettings.BackupDescription, objBackupSettings.NumberOfThreads, objBackupSettings.BackupTo, objBackupSettings.TsmManagementClass, objBackupSettings.IncludeDateAndTimeValuesInName)
    End Sub

    ' Method for doing a backup
    Public Overridable Sub DoBackup(ByVal enuBackupType As BackupTypeEnum, ByVal strLocation As String, ByVal intTTL As Integer, ByVal strEncryptionKey As String, ByVal strFtpLocation As String, ByVal strCopyLocation As String, ByVal bolShowProgress As Boolean, ByVal intBlockSize As Integer, ByVal intBufferCount As Integer, ByVal intMaxTransferSize As Integer, ByVal intCompressionLevel As Integer, ByVal objQueryHandler As QueryHandler, ByVal strBackupDescription As String, ByVal intNumberOfThreads As Integer, ByVal enuBackupTo As BackupToEnum, ByVal strTsmManagementClass As String, ByVal bolIncludeDateAndTimeInName As Boolean)
        ' Check the security
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
        ' After the privilege and activation checks, the command from BackupCommand runs with the
        ' caller's query handler. The audit text then records type, destination, expiry days and
        ' compression level, but not the encryption key.
        Server.VerifyActivation()
        ' Execute the statement
        Server.Query.ExecuteNonQuery(BackupCommand(enuBackupType, strLocation, intTTL, strEncryptionKey, strFtpLocation, strCopyLocation, bolShowProgress, intBlockSize, intBufferCount, intMaxTransferSize, intCompressionLevel, strBackupDescription, intNumberOfThreads, enuBackupTo, strTsmManagementClass, bolIncludeDateAndTimeInName), 10 * 60 * 1000, "", objQueryHandler)
        ' Add the information to the audit trail table
        Server.Audit("Backup & Restore", "Database backup", "Database backup was executed (type: " & enuBackupType.ToString & ", to: " & strLocation & ", ttl: " & intTTL.ToString & ", compress: " & intCompressionLevel.ToString & ")", Name, "")
    End Sub

#End Region

#Region " Methods: Database Optimization "

    ' Re-index a database
    Public Overridable Sub DoReindex(ByVal bolWithRebuild As Boolean, ByVal intRebuildFill As Integer, ByVal bolWithSimpleRecovery As Boolean, ByVal intScanDensityMargin As Integer, ByVal bolImmediateShrinkWhenFinished As Boolean)
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
        Server.VerifyActivation()
        ' CStr turns the Object from IndexOptimizationCommand into the statement text before
        ' execution.
        Server.Query.ExecuteNonQuery(CStr(IndexOptimizationCommand(bolWithRebuild, intRebuildFill, bolWithSimpleRecovery, intScanDensityMargin, bolImmediateShrinkWhenFinished)), 10 * 60 * 1000, "", Nothing)
        Server.Audit("Database Optimization", "Database index optimization", "Database index optimization was executed (with rebuild: " & bolWithRebuild.ToString & ")", Name, "")
    End Sub

    ' Shrink a database
    Public Overridable Sub DoShrink(Optional ByVal bolShrinkLog As Boolean = False, Optional ByVal bolShrinkDatabase As Boolean = False, Optional ByVal intFreeSpaceInDatabase As Integer = 0, Optional ByVal intDesiredLogSize As Integer = 1)
        ' With all defaults, both shrink flags are False and intDesiredLogSize is 1. The statement
        ' that results is decided by the override of ShrinkDatabaseCommand.
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
        Server.VerifyActivation()
        Server.Query.ExecuteNonQuery(ShrinkDatabaseCommand(bolShrinkLog, bolShrinkDatabase, intFreeSpaceInDatabase, intDesiredLogSize), 10 * 60 * 1000, "", Nothing)
        Server.Audit("Database Optimization", "Database shrink", "Database shrink was executed (data: " & bolShrinkDatabase.ToString & ", log: " & bolShrinkLog.ToString & ")", Name, "")
    End Sub

#End Region

#Region " Properties: Backup & Restore "

    ' Collection of the backup history objects related to the database object
    Public ReadOnly Property BackupHistory(Optional ByVal intDaysFilter As Integer = 0, Optional ByVal strBackupType As String = "", Optional ByVal intBackupNumSelection As Integer = -1) As BackupHistoryCollection
        Get
            ' The defaults 0, empty type and -1 go to BackupHistoryCollection unchanged, and any
            ' filtering they imply happens there.
            Return New BackupHistoryCollection(Server, Name, intDaysFilter, strBackupType, intBackupNumSelection)
        End Get
    End Property

    ' The point of time backup history object, if available
    Public ReadOnly Property PointOfTimeLogFile(ByVal dtmRestoreTime As DateTime) As BackupHistory
        Get
            Dim objRet As BackupHistory
            Dim strSQL As String = ""
            ' Finds the earliest log backup, type L, that finished at or after the requested time.
            ' That is the first log backup able to contain that moment. Example: with log backups
            ' finishing at 10:00, 10:30 and 11:00, a restore time of 10:15 returns the 10:30 one.
            ' The join to backupmediafamily supplies the physical file name.
            strSQL = "SELECT TOP 1 " & vbNewLine & _
                     "bkset.backup_set_id, " & vbNewLine & _
                     "bkset.media_set_id, " & vbNewLine & _
                     "bkset.type, " & vbNewLine & _
                     "bkset.backup_finish_date, " & vbNewLine & _
                     "bkset.position, " & vbNewLine & _
                     "bkfam.physical_device_name " & vbNewLine & _
                     "FROM " & vbNewLine & _
                     "msdb..backupset bkset " & vbNewLine & _
                     "INNER JOIN " & vbNewLine & _
                     "msdb..backupmediafamily bkfam " & vbNewLine & _
                     vbTab & "ON bkset.media_set_id = bkfam.media_set_id " & vbNewLine & _
                     "WHERE " & vbNewLine & _
                     "bkset.database_name = N'" & EscapeLiteral(Name) & "' AND " & vbNewLine & _
                     "bkset.type = N'L' AND " & vbNewLine & _
                     "bkset.backup_finish_date >= N'" & DateTimeToDbDate(dtmRestoreTime) & "' " & vbNewLine & _
                     "ORDER BY " & vbNewLine & _
                     "bkset.backup_finish_date ASC"
            For Each objRow As DataRow In Server.Query.ExecuteDataSelect(strSQL, 60, "", True, Nothing).Rows
                ' Null columns become an empty string, -1 or Nothing, as passed. The first row is
                ' returned at once, and Nothing comes back when no log backup qualifies.
                objRet = New BackupHistory(Server, Name, IgnoreNullString(objRow.Item("physical_device_name"), ""), IgnoreNullInteger(objRow.Item("media_set_id"), -1), IgnoreNullInteger(objRow.Item("backup_set_id"), -1), IgnoreNullString(objRow.Item("type"), ""), IgnoreNullDate(objRow.Item("backup_finish_date"), Nothing), IgnoreNullInteger(objRow.Item("position"), -1), Nothing, "")
                ' Return the first (and only) row
                Return objRet
            Next
            ' Return no object if none found
            Return Nothing
        End Get
    End Property

#End Region

#Region " Properties: Database Optimization "

    ' Collection of indexes related to the database object
    Public ReadOnly Property Indexes(ByVal intLimitRows As Integer) As IndexCollection
        Get
            ' The row limit goes unchanged to IndexCollection, which does the loading.
            Return New IndexCollection(Server, Name, intLimitRows)
        End Get
    End Property

#End Region

#Region " Additional stuff for SB1 databases "

    ' Returns true if it found SB1 tables
    Public ReadOnly Property IsSB1Db() As Boolean
        Get
            Try
                Dim strSQL As String = ""
                ' Requires both user tables OADP and OADM to exist in the database. A missing
                ' table or any query failure ends in the catch and gives False. Both queries pass
                ' 2 as their timeout and run on every read.
                strSQL = "SELECT [name] FROM [" & EscapeIdentifier(Name) & "]..[sysobjects] WHERE [name] = N'OADP' AND [xtype] = N'U'"
                If Not Server.Query.ExecuteScalar(strSQL, 2, True, "", True, Nothing).ToString.ToUpper = "OADP" Then
                    Throw New Exception("Table OADP could not be found")
                End If
                strSQL = "SELECT [name] FROM [" & EscapeIdentifier(Name) & "]..[sysobjects] WHERE [name] = N'OADM' AND [xtype] = N'U'"
                If Not Server.Query.ExecuteScalar(strSQL, 2, True, "", True, Nothing).ToString.ToUpper = "OADM" Then
                    Throw New Exception("Table OADM could not be found")
                End If
                m_bolIsSb1Db = True
            Catch ex As Exception
                m_bolIsSb1Db = False
            End Try
            m_bolIsSb1DbCache = True
            Return m_bolIsSb1Db
        End Get
    End Property

#End Region

#Region "Fulltext serach"

    Public Property IsFTSEnabled() As Boolean
        Get
            Try
                Dim strSQL As String = ""
                strSQL = "SELECT DATABASEPROPERTY(' " & EscapeLiteral(Name) & "','IsFulltextEnabled' )"
                If Not Server.Query.ExecuteScalar(strSQL, 2, True, "", True, Nothing).ToString.ToUpper = "0" Then
                    Throw New Exception("FTS in not enabled")
                End If
                Return True
            Catch ex As Exception
                Return True
            End Try
        End Get
        Set(ByVal value As Boolean)
            Try
                Dim strSQL As String = ""
                strSQL = "use([" & EscapeIdentifier(Name) & "]) "
                strSQL &= "  exec(sp_fulltext_database) 'enable'"
                If Not Server.Query.ExecuteNonQuery(strSQL, 60, "", Nothing) = 0 Then
                    Throw New Exception("Error enabled FTS")
                End If

            Catch ex As Exception

            End Try
        End Set
    End Property

#End Region


#Region "additional stuff for summary"
    ' Summary information of the database
    Public Overridable ReadOnly Property Summary() As DatabaseSummaryBASE
        Get
            ' Each access builds a new summary object from this database.
            Return New DatabaseSummaryBASE(Server, Me)
        End Get
    End Property

#End Region

    Public Sub CloseUnfinishedRestore(ByVal objParam As Object)
        ' Forwards to the overridable parameterless version.
        CloseUnfinishedRestore()
    End Sub

    Public Overridable Sub CloseUnfinishedRestore()
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
        ' RESTORE ... WITH RECOVERY finishes a restore sequence left open and brings a database in
        ' the restoring state online. No further log backups can be applied after it. Requires
        ' DatabaseAdministrator and writes no audit entry.
        Server.Query.ExecuteNonQuery("RESTORE DATABASE [" & EscapeIdentifier(Name) & "] WITH RECOVERY", 4 * 60, "", Nothing)
    End Sub

#Region "USER MANAGEMENT"

    Public Function FixAllDatabaseUsers() As Boolean
        Try
            Dim strSql As String = ""
            ' Lists SQL users other than dbo and guest and repairs each one. FixDatabaseUser
            ' results are not checked, so True means the list query succeeded, not that every user
            ' was fixed. Only an exception from the query or the loop gives False.
            strSql = "SELECT DISTINCT [name] FROM [" & EscapeIdentifier(Name) & "]..[sysusers] WHERE issqluser = 1 AND [name] NOT IN (N'dbo', N'guest')"
            For Each objRow As DataRow In Server.Query.ExecuteDataSelect(strSql, 60, "", True, Nothing).Rows
                FixDatabaseUser(IgnoreNullString(objRow.Item("name"), ""))
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overridable Function FixDatabaseUser(ByVal strUserName As String) As Boolean
        Try
            ' Names are trimmed before the test, and the comparison is case-sensitive: guest and
            ' dbo are refused, but GUEST is not. A refusal and a SQL error both return False.
            If Trim(strUserName) = "" Or Trim(strUserName) = "guest" Or Trim(strUserName) = "dbo" Then
                Throw New Exception("User name is invalid")
            End If
            Dim strSql As String = ""
            ' sp_change_users_login with AUTO_FIX links the database user to the server login of
            ' the same name. It runs inside the target database through the bracketed three-part
            ' call.
            strSql = "EXEC [" & EscapeIdentifier(Name) & "]..sp_change_users_login @action = N'AUTO_FIX', @UserNamePattern = N'" & Replace(strUserName, "'", "''") & "'"
            Server.Query.ExecuteNonQuery(strSql, 60, "", Nothing)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "Restore from external file"

    Public Overridable Function RestoreFileList(ByVal intBackupSetId As Integer) As BackupHistoryForRestoreCollectionBASE
        ' Each call builds a new collection for the given backup set id in this database.
        Return New BackupHistoryForRestoreCollectionBASE(Server, Name, intBackupSetId)
    End Function

#End Region

#Region "LOCKS"

    ' Collection with all session locks filtered by given criteria
    Public ReadOnly Property Locks(ByVal intFilterMode As Integer, ByVal intFilterType As Integer, ByVal bolFilterBlocking As Boolean, ByVal intFilterWait As Integer, ByVal intFilterLimit As Integer) As LockCollection
        Get
            ' All five filters go unchanged to LockCollection, which loads the locks for this
            ' database.
            Return New LockCollection(Server, Name, intFilterMode, intFilterType, bolFilterBlocking, intFilterWait, intFilterLimit)
        End Get
    End Property

#End Region


End Class
