' Builds T-SQL EXEC text for database maintenance: backups, index rebuilds, shrinking, statistics
' updates and integrity checks. Every call except the statistics one is aimed at a procedure in
' the sqlmanage database. No method runs anything; each returns a string for the caller to execute
' or hand on. Values are spliced in either as N'...' literals with single quotes doubled, or
' through EmptyToNull and BooleanToBit from the imported modules. All members are Shared and keep
' no state, so calls may come in any order, and the structure only feeds the structure overload of
' BackupCommandNEW.
Imports BelvoNor.Engine.Base.DatabaseBASE
Imports BelvoNor.Engine.Base.SQLManageModule


''' <summary>
''' Holds only Shared generator functions and the parameter structure, so there is nothing to
''' construct or initialise before calling them.
''' </summary>
Public Class DatabaseCommands

#Region "Command Generators"
    ''' <summary>
    ''' Forwards each field of the structure to the positional overload, in the same order as that
    ''' overload's parameters. Because the call is positional, a field added to BackupCommandParams
    ''' must also be added here and to the long overload at the matching position, or values land in
    ''' the wrong parameter. The structure is passed ByVal as a value type, so the caller's instance
    ''' is not changed.
    ''' </summary>
    Public Shared Function BackupCommandNEW(ByVal stuBackupCommandParams As BackupCommandParams) As String
        'can be used to execute backup
        'can also be passed to server
        Return BackupCommandNEW(stuBackupCommandParams.DatabaseName, stuBackupCommandParams.BackupType, stuBackupCommandParams.BackupTo, stuBackupCommandParams.BackupDescription, stuBackupCommandParams.EncryptionKey, stuBackupCommandParams.CompressionLevel, stuBackupCommandParams.BackupThreads, stuBackupCommandParams.BackupExpirationDays, stuBackupCommandParams.BlockSize, stuBackupCommandParams.BufferCount, stuBackupCommandParams.MaxTransferSize, stuBackupCommandParams.BackupFileNameBase, stuBackupCommandParams.BackupFileNamePrefixServerName, stuBackupCommandParams.BackupFileNamePrefixDatabaseName, stuBackupCommandParams.BackupFileNamePrefixDate, stuBackupCommandParams.BackupFileNamePrefixTime, stuBackupCommandParams.BackupFileNamePrefixType, stuBackupCommandParams.BackupDestinationFolder, stuBackupCommandParams.BackupDestinationFolderServer, stuBackupCommandParams.BackupDestinationFolderDatabase, stuBackupCommandParams.BackupDestinationFolderType, stuBackupCommandParams.BackupDestinationFolderDate, stuBackupCommandParams.CopyBackup, stuBackupCommandParams.CopyBackupFolder, stuBackupCommandParams.CopyBackupFolderServer, stuBackupCommandParams.CopyBackupFolderDatabase, stuBackupCommandParams.CopyBackupFolderType, stuBackupCommandParams.CopyBackupFolderDate, stuBackupCommandParams.BackupFtp, stuBackupCommandParams.BackupFtpServer, stuBackupCommandParams.BackupFtpUploadFolder, stuBackupCommandParams.BackupFtpEncryptedUserName, stuBackupCommandParams.BackupFtpEncryptedPassword, stuBackupCommandParams.BackupTsmNode, stuBackupCommandParams.BackupTsmOptionFile, stuBackupCommandParams.BackupTsmEncryptedPassword, stuBackupCommandParams.BackupTsmManagementClass, stuBackupCommandParams.ShowProgress, stuBackupCommandParams.ShowResults)
    End Function
    ''' <summary>
    ''' This only returns EXEC text for EZMP_BACKUP and runs nothing itself. Strings and the block,
    ''' buffer and transfer sizes go through EmptyToNull, and every Boolean goes through
    ''' BooleanToBit.
    ''' </summary>
    Public Shared Function BackupCommandNEW(ByVal strDatabaseName As String, _
                                            ByVal enuBackupType As BackupTypeEnum, _
                                            ByVal enuBackupTo As BackupToEnum, _
                                            ByVal strBackupDescription As String, _
                                            ByVal strEncryptionKey As String, _
                                            ByVal intCompressionLevel As Integer, _
                                            ByVal intBackupThreads As Integer, _
                                            ByVal intBackupExpirationDays As Integer, _
                                            ByVal intBlockSize As Integer, _
                                            ByVal intBufferCount As Integer, _
                                            ByVal intMaxTransferSize As Integer, _
                                            ByVal strBackupFileNameBase As String, _
                                            ByVal bolBackupFileNamePrefixServerName As Boolean, _
                                            ByVal bolBackupFileNamePrefixDatabaseName As Boolean, _
                                            ByVal bolBackupFileNamePrefixDate As Boolean, _
                                            ByVal bolBackupFileNamePrefixTime As Boolean, _
                                            ByVal bolBackupFileNamePrefixType As Boolean, _
                                            ByVal strBackupDestinationFolder As String, _
                                            ByVal bolBackupDestinationFolderServer As Boolean, _
                                            ByVal bolBackupDestinationFolderDatabase As Boolean, _
                                            ByVal bolBackupDestinationFolderType As Boolean, _
                                            ByVal bolBackupDestinationFolderDate As Boolean, _
                                            ByVal bolCopyBackup As Boolean, _
                                            ByVal strCopyBackupFolder As String, _
                                            ByVal bolCopyBackupFolderServer As Boolean, _
                                            ByVal bolCopyBackupFolderDatabase As Boolean, _
                                            ByVal bolCopyBackupFolderType As Boolean, _
                                            ByVal bolCopyBackupFolderDate As Boolean, _
                                            ByVal bolBackupFtp As Boolean, _
                                            ByVal strBackupFtpServer As String, _
                                            ByVal strBackupFtpUploadFolder As String, _
                                            ByVal strBackupFtpEncryptedUserName As String, _
                                            ByVal strBackupFtpEncryptedPassword As String, _
                                            ByVal strBackupTsmNode As String, _
                                            ByVal strBackupTsmOptionFile As String, _
                                            ByVal strBackupTsmEncryptedPassword As String, _
                                            ByVal strBackupTsmManagementClass As String, _
                                            ByVal bolShowProgress As Boolean, _
                                            ByVal bolShowResults As Boolean) As String
        'can be used to execute backup
        'can also be passed to server
        Dim strSQL As String = ""

        ' Each named argument sits on its own line joined by vbCrLf, and every line but the last
        ' ends with ", ". Anything appended after @SHOW_BACKUP_RESULTS therefore needs a comma
        ' before it. The backup type is written by its member name inside N'...'. BackupToEnum is
        ' concatenated directly, which in Visual Basic gives its underlying number: a member with
        ' value 2 yields "@BACKUP_TO = 2". Compression level, threads and expiration days are
        ' written as plain numbers, so 0 is sent as 0.
        strSQL = "EXEC sqlmanage..EZMP_BACKUP " & vbCrLf & _
            " @DATABASE_NAME = " & EmptyToNull(strDatabaseName) & ", " & vbCrLf & _
            " @BACKUP_TYPE = N'" & enuBackupType.ToString & "', " & vbCrLf & _
            " @BACKUP_TO = " & enuBackupTo & ", " & vbCrLf & _
            " @BACKUP_DESCRIPTION = " & EmptyToNull(strBackupDescription) & ", " & vbCrLf & _
            " @BACKUP_ENCRYPTION_KEY = " & EmptyToNull(strEncryptionKey) & ", " & vbCrLf & _
            " @BACKUP_COMPRESSION_LEVEL = " & intCompressionLevel & ", " & vbCrLf & _
            " @BACKUP_THREADS = " & intBackupThreads & ", " & vbCrLf & _
            " @BACKUP_EXPIRATION_DAYS = " & intBackupExpirationDays & ", " & vbCrLf & _
            " @BACKUP_BLOCKSIZE = " & EmptyToNull(intBlockSize) & ", " & vbCrLf & _
            " @BACKUP_BUFFERCOUNT = " & EmptyToNull(intBufferCount) & ", " & vbCrLf & _
            " @BACKUP_MAXTRANSFERSIZE = " & EmptyToNull(intMaxTransferSize) & ", " & vbCrLf & _
            " @BACKUP_FILENAME_BASE = " & EmptyToNull(strBackupFileNameBase) & ", " & vbCrLf & _
            " @BACKUP_FILENAME_PREF_SERVERNAME = " & BooleanToBit(bolBackupFileNamePrefixServerName) & ", " & vbCrLf & _
            " @BACKUP_FILENAME_PREF_DATABASENAME = " & BooleanToBit(bolBackupFileNamePrefixDatabaseName) & ", " & vbCrLf & _
            " @BACKUP_FILENAME_PREF_DATE = " & BooleanToBit(bolBackupFileNamePrefixDate) & ", " & vbCrLf & _
            " @BACKUP_FILENAME_PREF_TIME = " & BooleanToBit(bolBackupFileNamePrefixTime) & ", " & vbCrLf & _
            " @BACKUP_FILENAME_PREF_TYPE = " & BooleanToBit(bolBackupFileNamePrefixType) & ", " & vbCrLf & _
            " @BACKUP_DEST_FOLDER = " & EmptyToNull(strBackupDestinationFolder) & ", " & vbCrLf & _
            " @BACKUP_DEST_FOLDER_SERVER = " & BooleanToBit(bolBackupDestinationFolderServer) & ", " & vbCrLf & _
            " @BACKUP_DEST_FOLDER_DATABASE = " & BooleanToBit(bolBackupDestinationFolderDatabase) & ", " & vbCrLf & _
            " @BACKUP_DEST_FOLDER_TYPE = " & BooleanToBit(bolBackupDestinationFolderType) & ", " & vbCrLf & _
            " @BACKUP_DEST_FOLDER_DATE = " & BooleanToBit(bolBackupDestinationFolderDate) & ", " & vbCrLf & _
            " @BACKUP_COPY = " & BooleanToBit(bolCopyBackup) & ", " & vbCrLf & _
            " @BACKUP_COPY_FOLDER = " & EmptyToNull(strCopyBackupFolder) & ", " & vbCrLf & _
            " @BACKUP_COPY_FOLDER_SERVER = " & BooleanToBit(bolCopyBackupFolderServer) & ", " & vbCrLf & _
            " @BACKUP_COPY_FOLDER_DATABASE = " & BooleanToBit(bolCopyBackupFolderDatabase) & ", " & vbCrLf & _
            " @BACKUP_COPY_FOLDER_TYPE = " & BooleanToBit(bolCopyBackupFolderType) & ", " & vbCrLf & _
            " @BACKUP_COPY_FOLDER_DATE = " & BooleanToBit(bolCopyBackupFolderDate) & ", " & vbCrLf & _
            " @BACKUP_FTP = " & BooleanToBit(bolBackupFtp) & ", " & vbCrLf & _
            " @BACKUP_FTP_SERVER = " & EmptyToNull(strBackupFtpServer) & ", " & vbCrLf & _
            " @BACKUP_FTP_UPLOAD_FOLDER = " & EmptyToNull(strBackupFtpUploadFolder) & ", " & vbCrLf & _
            " @BACKUP_FTP_USERNAME = " & EmptyToNull(strBackupFtpEncryptedUserName) & ", " & vbCrLf & _
            " @BACKUP_FTP_PASSWORD = " & EmptyToNull(strBackupFtpEncryptedPassword) & ", " & vbCrLf & _
            " @BACKUP_TSM_NODE = " & EmptyToNull(strBackupTsmNode) & ", " & vbCrLf & _
            " @BACKUP_TSM_OPTION_FILE = " & EmptyToNull(strBackupTsmOptionFile) & ", " & vbCrLf & _
            " @BACKUP_TSM_PASSWORD = " & EmptyToNull(strBackupTsmEncryptedPassword) & ", " & vbCrLf & _
            " @BACKUP_TSM_MANAGEMENT_CLASS = " & EmptyToNull(strBackupTsmManagementClass) & ", " & vbCrLf & _
            " @SHOW_PROGRESS = " & BooleanToBit(bolShowProgress) & ", " & vbCrLf & _
            " @SHOW_BACKUP_RESULTS = " & BooleanToBit(bolShowResults)

        Return strSQL
    End Function

    ''' <summary>
    ''' Builds text for the EP_VDI_BACKUP procedure, a different procedure from the one
    ''' BackupCommandNEW targets. It takes a shorter argument set: one location instead of the
    ''' file-name and folder flags, and a single timestamp flag.
    ''' </summary>
    Public Shared Function BackupCommand(ByVal strDatabaseName As String, _
                                          ByVal enuBackupType As BackupTypeEnum, _
                                          ByVal strLocation As String, _
                                          ByVal intTTL As Integer, _
                                          ByVal strEncryptionKey As String, _
                                          ByVal strFtpLocation As String, _
                                          ByVal strCopyLocation As String, _
                                          ByVal bolShowProgress As Boolean, _
                                          ByVal intBlockSize As Integer, _
                                          ByVal intBufferCount As Integer, _
                                          ByVal intMaxTransferSize As Integer, _
                                          ByVal intCompressionLevel As Integer, _
                                          ByVal strBackupDescription As String, _
                                          ByVal intNumberOfThreads As Integer, _
                                          ByVal enuBackupTo As BackupToEnum, _
                                          ByVal strTsmManagementClass As String, _
                                          ByVal bolIncludeDateAndTimeInName As Boolean) As String
        'only used to execute backup (not pass to server)
        Dim strSQL As String = ""

        ' The database name and location go into N'...' literals with each single quote doubled,
        ' so O'Brien becomes N'O''Brien', and the location is trimmed first. @COMPRESS is derived
        ' rather than passed: a level of 0 or less gives BooleanToBit(False), and any positive
        ' level such as 3 gives BooleanToBit(True). The level itself is still sent through
        ' EmptyToNull. Block size, buffer count and maximum transfer size are written as raw
        ' numbers here, unlike in BackupCommandNEW.
        strSQL = "EXEC sqlmanage..EP_VDI_BACKUP @DATABASE_NAME = N'" & Replace(strDatabaseName, "'", "''") & "', @BACKUP_TYPE = N'" & enuBackupType.ToString & "', @LOCATION = N'" & Trim(strLocation).Replace("'", "''") & "', @COMPRESS = " & BooleanToBit(intCompressionLevel > 0) & ", @TTL = " & EmptyToNull(intTTL) & ", @COMPRESSION_LEVEL = " & EmptyToNull(intCompressionLevel) & ", @ENCRYPTION_KEY = " & EmptyToNull(strEncryptionKey) & ", @FTP_LOCATION = " & EmptyToNull(strFtpLocation) & ", @COPY_LOCATION = " & EmptyToNull(strCopyLocation) & ", @SHOW_PROGRESS = " & BooleanToBit(bolShowProgress) & ", @USR_BLOCKSIZE = " & intBlockSize & ", @USR_BUFFERCOUNT = " & intBufferCount & ", @USR_MAXTRANSFERSIZE = " & intMaxTransferSize

        ' The description is optional. An empty string leaves @BACKUP_DESCRIPTION out of the call
        ' entirely, and so does Nothing, since Visual Basic compares Nothing equal to "".
        If strBackupDescription <> "" Then
            strSQL &= ", @BACKUP_DESCRIPTION = N'" & strBackupDescription.Replace("'", "''") & "'"
        End If

        ' Named arguments in EXEC may appear in any order, so appending these after the optional
        ' description does not change how the procedure binds them. The backup target goes out as
        ' the enum's number, and the thread count is written raw.
        strSQL &= ", @BACKUP_TO = " & enuBackupTo & ", @THREADS = " & intNumberOfThreads
        ' Like the description, the TSM management class is omitted when empty or Nothing.
        ' Otherwise it is trimmed and quote-doubled before being wrapped in N'...'.
        If strTsmManagementClass <> "" Then
            strSQL &= ", @TSMCLASS = N'" & Trim(strTsmManagementClass).Replace("'", "''") & "'"
        End If

        ' Always appended last, so the command ends with this argument whichever optional parts
        ' were added.
        strSQL &= ", @INCLUDE_TIMESTAMP_IN_FILENAME = " & BooleanToBit(bolIncludeDateAndTimeInName)

        Return strSQL
    End Function

    ''' <summary>
    ''' Builds the EP_REINDEX call for one database; the name is wrapped in N'...' with single
    ''' quotes doubled.
    ''' </summary>
    Public Shared Function IndexOptimizationCommand(ByVal strDatabaseName As String, _
                                                    ByVal bolWithRebuild As Boolean, _
                                                    ByVal intRebuildFill As Integer, _
                                                    ByVal bolWithSimpleRecovery As Boolean, _
                                                    ByVal intScanDensityMargin As Integer, _
                                                    ByVal bolImmediateShrinkWhenFinished As Boolean) As String
        Dim strSQL As String = ""

        ' Each of the three flags goes through BooleanToBit, and that result is then passed
        ' through EmptyToNull. What reaches the procedure for each flag is therefore whatever
        ' EmptyToNull makes of BooleanToBit's output. Fill factor and scan density margin go
        ' straight through EmptyToNull.
        strSQL = "EXEC [sqlmanage]..[EP_REINDEX] @DB_NAME = N'" & Replace(strDatabaseName, "'", "''") & "'" & _
                 ", @WITH_REBUILD = " & EmptyToNull(BooleanToBit(bolWithRebuild)) & _
                 ", @REBUILD_FILLFACTOR = " & EmptyToNull(intRebuildFill) & _
                 ", @WITH_SIMPLE_RECOVERY = " & EmptyToNull(BooleanToBit(bolWithSimpleRecovery)) & _
                 ", @SCAN_DENSITY_MARGIN = " & EmptyToNull(intScanDensityMargin) & _
                 ", @SHRINK_DB_WHEN_FINISHED = " & EmptyToNull(BooleanToBit(bolImmediateShrinkWhenFinished))

        Return strSQL
    End Function

    ''' <summary>
    ''' Builds the EP_SHRINK call. The log and data shrink switches are independent, so both, either
    ''' or neither may be requested.
    ''' </summary>
    Public Shared Function ShrinkDatabaseCommand(ByVal strDatabaseName As String, _
                                                ByVal bolShrinkLog As Boolean, _
                                                ByVal bolShrinkDatabase As Boolean, _
                                                ByVal intFreeSpaceInDatabase As Integer, _
                                                ByVal intDesiredLogSize As Integer) As String
        Dim strSQL As String = ""

        ' Unlike the reindex command, the two switches are written through BooleanToBit alone. The
        ' free-space percentage and the target log size in MB go through EmptyToNull.
        strSQL = "EXEC [sqlmanage]..[EP_SHRINK] @DB_NAME = N'" & Replace(strDatabaseName, "'", "''") & "'" & _
                 ", @SHRINK_LOG = " & BooleanToBit(bolShrinkLog) & _
                 ", @SHRINK_DB = " & BooleanToBit(bolShrinkDatabase) & _
                 ", @FREE_SPACE_PERCENT_DB = " & EmptyToNull(intFreeSpaceInDatabase) & _
                 ", @DESIRED_LOG_SIZE_MB = " & EmptyToNull(intDesiredLogSize)

        Return strSQL
    End Function

    ''' <summary>
    ''' Runs sp_updatestats in the named database by qualifying it as [database]..sp_updatestats.
    ''' This resolves the system procedure in that database's context rather than in the
    ''' connection's current database.
    ''' </summary>
    Public Shared Function UpdateStatisticsCommand(ByVal strDatabaseName As String) As String
        ' The name is a bracketed identifier here, not a string literal, so closing brackets are
        ' doubled instead of quotes: a database called a]b becomes [a]]b].
        Return "EXEC [" & Replace(strDatabaseName, "]", "]]") & "]..sp_updatestats"
    End Function

    ''' <summary>
    ''' Builds the EP_INTEGRITY call. The repair type is sent as the enum member's name inside
    ''' N'...', so renaming a member of IntegrityRepairType changes the text the procedure receives.
    ''' </summary>
    Public Shared Function IntegrityCheckCommand(ByVal strDatabaseName As String, _
                                               ByVal enuRepairType As IntegrityRepairType, _
                                               ByVal bolWithIndex As Boolean)
        Return "EXEC [sqlmanage]..[EP_INTEGRITY] @DB_NAME = N'" & Replace(strDatabaseName, "'", "''") & "'" & _
                               ", @REPAIR_TYPE = N'" & enuRepairType.ToString & "'" & _
                               ", @WITH_INDEX = " & BooleanToBit(bolWithIndex)
    End Function
#End Region

    ''' <summary>
    ''' Carries the arguments of the long BackupCommandNEW overload as public fields with the same
    ''' meaning and order. A newly declared instance holds Nothing in every String field, 0 in every
    ''' Integer and enum field, and False in every Boolean. Those defaults are what the generated
    ''' command receives for any field left unset.
    ''' </summary>
    Public Structure BackupCommandParams
        ''' <summary>
        ''' Passed through EmptyToNull in the new command rather than quoted and escaped as the
        ''' older generators do.
        ''' </summary>
        Public DatabaseName As String
        Public BackupType As BackupTypeEnum
        Public BackupTo As BackupToEnum
        Public BackupDescription As String
        Public EncryptionKey As String
        ''' <summary>
        ''' Sent as a plain number even when 0. Only the older BackupCommand turns a positive level
        ''' into the compression switch.
        ''' </summary>
        Public CompressionLevel As Integer
        Public BackupThreads As Integer
        Public BackupExpirationDays As Integer
        ''' <summary>
        ''' BlockSize, BufferCount and MaxTransferSize go through EmptyToNull, while the three
        ''' numbers above them do not.
        ''' </summary>
        Public BlockSize As Integer
        Public BufferCount As Integer
        Public MaxTransferSize As Integer
        Public BackupFileNameBase As String
        ''' <summary>
        ''' Each of these Boolean fields becomes one bit argument through BooleanToBit.
        ''' </summary>
        Public BackupFileNamePrefixServerName As Boolean
        Public BackupFileNamePrefixDatabaseName As Boolean
        Public BackupFileNamePrefixDate As Boolean
        Public BackupFileNamePrefixTime As Boolean
        Public BackupFileNamePrefixType As Boolean
        Public BackupDestinationFolder As String
        Public BackupDestinationFolderServer As Boolean
        Public BackupDestinationFolderDatabase As Boolean
        Public BackupDestinationFolderType As Boolean
        Public BackupDestinationFolderDate As Boolean
        Public CopyBackup As Boolean
        Public CopyBackupFolder As String
        Public CopyBackupFolderServer As Boolean
        Public CopyBackupFolderDatabase As Boolean
        Public CopyBackupFolderType As Boolean
        Public CopyBackupFolderDate As Boolean
        ''' <summary>
        ''' The FTP and TSM server, folder, node and credential strings are passed on exactly as
        ''' held, each through EmptyToNull. The generator does no encryption or decryption of its
        ''' own.
        ''' </summary>
        Public BackupFtp As Boolean
        Public BackupFtpServer As String
        Public BackupFtpUploadFolder As String
        Public BackupFtpEncryptedUserName As String
        Public BackupFtpEncryptedPassword As String
        Public BackupTsmNode As String
        Public BackupTsmOptionFile As String
        Public BackupTsmEncryptedPassword As String
        Public BackupTsmManagementClass As String
        Public ShowProgress As Boolean
        Public ShowResults As Boolean
    End Structure

End Class
