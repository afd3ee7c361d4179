' Runs a SQL Server database restore from a form that shows each action as a Start/Finish step.
' The constructor stores every option, and StartExecution sends single-file restores to
' RestoreData and backup-set or point-in-time restores to RestoreLog. Both paths keep one order:
' an optional backup of the target (VerifyBackupBeforeRestore), dropping its connections
' (PreDatabaseRestore), one or more RestoreFromFile calls, then PostDatabaseRestore to bring it
' online and tidy up. RestoreFromFile finds each file through VerifyFileExist, which may ask for a
' new path or a decryption key and keeps that key in m_strTempEncryptionFile for the command built
' next. Server messages from the running command come back through SqlMessageHandler or
' OleMessageHandler, which drive the progress value and flag failed steps.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Imports SQLServerBASE = BelvoNor.Engine.Base.SQLServerBASE
Imports DatabaseBASE = BelvoNor.Engine.Base.DatabaseBASE
Imports DatabasePropertiesBASE = BelvoNor.Engine.Base.DatabasePropertiesBASE
Imports BackupFile = BelvoNor.Engine.Base.BackupFile
Imports BackupHistory = BelvoNor.Engine.Base.BackupHistory
Imports Connection = BelvoNor.Engine.Base.Connection
Imports ConnectionCollection = BelvoNor.Engine.Base.ConnectionCollection
Imports QueryHandler = BelvoNor.Engine.Base.QueryHandler
Imports TreeSelectionCollection = BelvoNor.Pro.Console.TreeSelectionCollection
Imports Database = BelvoNor.Engine.Pro.Database

''' <summary>
''' Start, Finish, StartAll, FinishAll, the progress and text properties and the cancel prompt
''' fields come from the base class; this form only orders those calls around the restore steps.
''' </summary>
Public Class frmActionRestore
    Inherits ezmsActionBase

#Region " Enumerators "
    ''' <summary>
    ''' Data, ExternalData and ExternalLog restore one named file through RestoreData, and only
    ''' ExternalLog switches that restore to the Log type. Log and PointInTime replay the backup
    ''' history of a chosen backup set through RestoreLog.
    ''' </summary>
    Enum RestoreFromTypeEnum
        [Data]
        [Log]
        [PointInTime]
        [ExternalData]
        [ExternalLog]
    End Enum
#End Region

#Region " Class Members "
    ''' <summary>
    ''' Holds the key from the last decryption dialog in VerifyFileExist. RestoreFromFile builds its
    ''' command without a key when this is empty and passes it through EncryptKey otherwise. It also
    ''' seeds the next dialog, so a key typed once is offered again for later files in a chain.
    ''' </summary>
    Private m_strTempEncryptionFile As String = ""
    Private m_enuRestoreFromType As RestoreFromTypeEnum
    Private m_bolRestoreNewDatabase As Boolean
    ''' <summary>
    ''' In RestoreData this is the file to restore; in RestoreLog it only picks out the log entry
    ''' that ends the chain.
    ''' </summary>
    Private m_strRestoreFromFileName As String
    Private m_intRestoreFromFilePosition As Integer
    ''' <summary>
    ''' Used only for the log entry that ends the chain in RestoreLog; every other restore passes
    ''' DateTime.MinValue.
    ''' </summary>
    Private m_dtmRestoreToPointInTime As Date
    ''' <summary>
    ''' Selects which backup history list RestoreLog replays from the source database.
    ''' </summary>
    Private m_intRestoreFromBackupSetId As Integer
    Private m_strRestoreFromServerName As String
    Private m_strRestoreToServerName As String
    Private m_strRestoreFromDatabaseName As String
    Private m_strRestoreToDatabaseName As String
    Private m_strRestoreNewDatabaseDataLocation As String
    Private m_strRestoreNewDatabaseLogLocation As String
    ''' <summary>
    ''' These four options apply only when an existing database is overwritten, since
    ''' VerifyBackupBeforeRestore returns at once for a new database.
    ''' </summary>
    Private m_bolDoBackupBeforeRestore As Boolean
    Private m_strDoBackupBeforeRestoreLocation As String
    Private m_intDoBackupBeforeRestoreExpirationDays As Integer
    Private m_bolDoBackupBeforeRestoreCompress As Boolean
    Private m_bolKeepOpenWhenFinished As Boolean
#End Region

#Region " Class Properties "
    'Database Back-up
    '---------------------------------------------------------------------------------------------------------------------------------
    Private ReadOnly Property RestoreFromType() As RestoreFromTypeEnum
        Get
            Return m_enuRestoreFromType
        End Get
    End Property
    Private ReadOnly Property RestoreNewDatabase() As Boolean
        Get
            Return m_bolRestoreNewDatabase
        End Get
    End Property
    Private ReadOnly Property RestoreFromFileName() As String
        Get
            Return m_strRestoreFromFileName
        End Get
    End Property
    ''' <summary>
    ''' A negative stored position reads as 0, e.g. -1 gives 0; zero and positive values pass
    ''' through unchanged.
    ''' </summary>
    Private ReadOnly Property RestoreFromFilePosition() As Integer
        Get
            If m_intRestoreFromFilePosition < 0 Then Return 0
            Return m_intRestoreFromFilePosition
        End Get
    End Property
    Private ReadOnly Property RestoreToPointInTime() As Date
        Get
            Return m_dtmRestoreToPointInTime
        End Get
    End Property
    Private ReadOnly Property RestoreFromBackupSetId() As Integer
        Get
            Return m_intRestoreFromBackupSetId
        End Get
    End Property
    Private ReadOnly Property RestoreFromServerName() As String
        Get
            Return m_strRestoreFromServerName
        End Get
    End Property
    Private ReadOnly Property RestoreToServerName() As String
        Get
            Return m_strRestoreToServerName
        End Get
    End Property
    Private ReadOnly Property RestoreFromDatabaseName() As String
        Get
            Return m_strRestoreFromDatabaseName
        End Get
    End Property
    Private ReadOnly Property RestoreToDatabaseName() As String
        Get
            Return m_strRestoreToDatabaseName
        End Get
    End Property
    ''' <summary>
    ''' Both location properties give an empty string unless a new database is being created, so any
    ''' paths supplied for an existing database never reach the restore command.
    ''' </summary>
    Private ReadOnly Property RestoreNewDatabaseDataLocation() As String
        Get
            If Not RestoreNewDatabase Then Return ""
            Return m_strRestoreNewDatabaseDataLocation
        End Get
    End Property
    Private ReadOnly Property RestoreNewDatabaseLogLocation() As String
        Get
            If Not RestoreNewDatabase Then Return ""
            Return m_strRestoreNewDatabaseLogLocation
        End Get
    End Property
    Private ReadOnly Property DoBackupBeforeRestore() As Boolean
        Get
            Return m_bolDoBackupBeforeRestore
        End Get
    End Property
    Private ReadOnly Property DoBackupBeforeRestoreLocation() As String
        Get
            If Not DoBackupBeforeRestore Then Return ""
            Return m_strDoBackupBeforeRestoreLocation
        End Get
    End Property
    ''' <summary>
    ''' Gives 0 when no backup before restore is requested or the stored count is negative; for
    ''' example -5 becomes 0, while 7 stays 7.
    ''' </summary>
    Private ReadOnly Property DoBackupBeforeRestoreExpirationDays() As Integer
        Get
            If Not DoBackupBeforeRestore Then Return 0
            If m_intDoBackupBeforeRestoreExpirationDays < 0 Then Return 0
            Return m_intDoBackupBeforeRestoreExpirationDays
        End Get
    End Property
    Private ReadOnly Property DoBackupBeforeRestoreCompress() As Boolean
        Get
            Return m_bolDoBackupBeforeRestoreCompress
        End Get
    End Property
    ''' <summary>
    ''' Passed as the keep-open flag of the final restore step, and when True it makes
    ''' PostDatabaseRestore skip setting the database ONLINE.
    ''' </summary>
    Private ReadOnly Property KeepOpenWhenFinished() As Boolean
        Get
            Return m_bolKeepOpenWhenFinished
        End Get
    End Property
#End Region

#Region " Class Methods "

#Region " Constructors "
    Public Sub New(ByVal enuRestoreFromType As RestoreFromTypeEnum, _
                        ByVal strRestoreFromServerName As String, _
                        ByVal strRestoreToServerName As String, _
                        ByVal strRestoreFromDatabaseName As String, _
                        ByVal strRestoreToDatabaseName As String, _
                        ByVal bolRestoreNewDatabase As Boolean, _
                        ByVal strRestoreFromFileName As String, _
                        ByVal intRestoreFromFilePosition As Integer, _
                        ByVal dtmRestoreToPointInTime As Date, _
                        ByVal intRestoreFromBackupSetId As Integer, _
                        ByVal strRestoreNewDatabaseDataLocation As String, _
                        ByVal strRestoreNewDatabaseLogLocation As String, _
                        ByVal bolDoBackupBeforeRestore As Boolean, _
                        ByVal strDoBackupBeforeRestoreLocation As String, _
                        ByVal intDoBackupBeforeRestoreExpirationDays As Integer, _
                        ByVal bolDoBackupBeforeRestoreCompress As Boolean, _
                        ByVal bolKeepOpenWhenFinished As Boolean)
        MyBase.New(Nothing, "Database Restore", False, True, True)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        'Set the message box text displayed when cancel is requested
        Me.m_strCancelMessageText = "Are you sure you wish to cancel the restore?" & vbCrLf & "NOTE: cancelling an existing database restore will result in the database being INACCESSIBLE!" & vbCrLf & vbCrLf & "(Cancelling an SQL command may cause it to rollback which can result with server ""freeze"")"
        ' Combining YesNo, Question and Critical makes the base class's cancel prompt a yes/no
        ' question with the warning above.
        m_enuCancelMessageStyle = MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical

        ' Options are stored exactly as given; the property getters apply the defaults and
        ' clamping each time they are read.
        m_enuRestoreFromType = enuRestoreFromType
        m_strRestoreFromServerName = strRestoreFromServerName
        m_strRestoreToServerName = strRestoreToServerName
        m_strRestoreFromDatabaseName = strRestoreFromDatabaseName
        m_strRestoreToDatabaseName = strRestoreToDatabaseName
        m_bolRestoreNewDatabase = bolRestoreNewDatabase
        m_strRestoreFromFileName = strRestoreFromFileName
        m_intRestoreFromFilePosition = intRestoreFromFilePosition
        m_dtmRestoreToPointInTime = dtmRestoreToPointInTime
        m_intRestoreFromBackupSetId = intRestoreFromBackupSetId
        m_strRestoreNewDatabaseDataLocation = strRestoreNewDatabaseDataLocation
        m_strRestoreNewDatabaseLogLocation = strRestoreNewDatabaseLogLocation
        m_bolDoBackupBeforeRestore = bolDoBackupBeforeRestore
        m_strDoBackupBeforeRestoreLocation = strDoBackupBeforeRestoreLocation
        m_intDoBackupBeforeRestoreExpirationDays = intDoBackupBeforeRestoreExpirationDays
        m_bolDoBackupBeforeRestoreCompress = bolDoBackupBeforeRestoreCompress
        m_bolKeepOpenWhenFinished = bolKeepOpenWhenFinished
    End Sub
#End Region

    ''' <summary>
    ''' StartAll and FinishAll bracket the whole run, and FinishAll sits in Finally so it runs after
    ''' success, a reported failure or an exception. A restore type outside the two Case lists runs
    ''' nothing between them. Exceptions that escape RestoreData or RestoreLog are shown as a failed
    ''' step with their message.
    ''' </summary>
    Protected Overrides Sub StartExecution()
        Try
            'Start Everything
            Me.StartAll()

            'Start Execution
            Select Case RestoreFromType
                Case RestoreFromTypeEnum.Data, RestoreFromTypeEnum.ExternalData, RestoreFromTypeEnum.ExternalLog
                    RestoreData()
                Case RestoreFromTypeEnum.Log, RestoreFromTypeEnum.PointInTime
                    RestoreLog()
            End Select
        Catch ex As Exception
            Me.Finish(False, ex.Message)
        Finally
            Me.FinishAll()
        End Try
    End Sub

#Region " Restore Database "

#Region " Perform Data Restore "
    ''' <summary>
    ''' Restores one backup file named by the caller. An empty name is rejected before the server is
    ''' touched. The file is restored as a database backup unless the source is ExternalLog, always
    ''' with no point in time, and PostDatabaseRestore follows.
    ''' </summary>
    Private Sub RestoreData()
        Try
            'Perform database backup (if selected)
            '-------------------------------------------------------------------------------------------------------------------------
            If RestoreFromFileName = "" Then Throw New Exception("Backup file name is invalid")

            ' False here means the backup failed and the user chose not to go on, so the method
            ' returns before any connection is dropped and the target stays as it was.
            If Not VerifyBackupBeforeRestore() Then Exit Sub
            PreDatabaseRestore()

            Dim enuRestoreType As DatabaseBASE.RestoreTypeEnum = DatabaseBASE.RestoreTypeEnum.DATABASE
            If RestoreFromType = RestoreFromTypeEnum.ExternalLog Then
                enuRestoreType = DatabaseBASE.RestoreTypeEnum.Log
            End If

            'Perform database restore
            RestoreFromFile(RestoreFromServerName, RestoreToServerName, RestoreFromDatabaseName, _
                                RestoreToDatabaseName, Me.RestoreNewDatabase, RestoreFromFileName, _
                                enuRestoreType, Me.KeepOpenWhenFinished, _
                                System.DateTime.MinValue, Me.RestoreFromFilePosition)

            'Do post database restore
            PostDatabaseRestore()
        Catch ex As Exception
            ' An empty file name also ends here: it is logged and reported as a failed step.
            Me.Start("Restoring database " & RestoreToDatabaseName & " (" & RestoreToServerName & ")")
            ' Closes the step opened just above it, so the failure is shown under the target
            ' database's name; the exception is also written to the activity log.
            Me.Finish(False, ex.Message)
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name())
        End Try
    End Sub
#End Region

#Region " Apply Full/Log Restore "
    ''' <summary>
    ''' Replays the backup history recorded for RestoreFromBackupSetId on the source database onto
    ''' the target. Full, differential and log entries each go through RestoreFromFile in the order
    ''' the list gives them, and the first failed file ends the loop. PostDatabaseRestore runs after
    ''' the loop in both cases.
    ''' </summary>
    Private Sub RestoreLog()
        Dim blnStatus As Boolean = True
        Try
            'Perform database backup (if selected)
            '-------------------------------------------------------------------------------------------------------------------------
            If Not VerifyBackupBeforeRestore() Then Exit Sub

            'Perform database pre-restore operations
            '-------------------------------------------------------------------------------------------------------------------------
            PreDatabaseRestore()


            'Perform database point in time restore operations
            '-------------------------------------------------------------------------------------------------------------------------
            Dim objBackupHistory As BackupHistory
            Dim strFileName As String

            'For each file in backup file collection 
            For Each objBackupHistory In EnterpriseModule.Servers(Me.RestoreFromServerName).Databases(RestoreFromDatabaseName).RestoreFileList(Me.RestoreFromBackupSetId)

                'Trim the path dependinding on restore TO and FROM servers native path
                strFileName = EnterpriseModule.VerifyFileNamePath(objBackupHistory.File.Name, Me.RestoreFromServerName, Me.RestoreToServerName)

                'Restore accoridngly
                Select Case objBackupHistory.Type
                    ' The full backup is the only entry that passes RestoreNewDatabase, so only it
                    ' can create the database; its keep-open value of True leaves the database
                    ' ready for the differential and log files after it.
                    Case "DATA"
                        'Restore from full backup
                        blnStatus = Me.RestoreFromFile(Me.RestoreFromServerName, Me.RestoreToServerName, RestoreFromDatabaseName, RestoreToDatabaseName, RestoreNewDatabase, strFileName, DatabaseBASE.RestoreTypeEnum.DATABASE, True, System.DateTime.MinValue, objBackupHistory.Position)
                        ' Later files in the chain build on this one, so a failed restore stops
                        ' the replay here.
                        If blnStatus = False Then Exit For
                    ' A differential always lands on the database the full backup produced, so the
                    ' new-database flag is always False here.
                    Case "DIFFERENTIAL"
                        'Restore from diferential backup
                        blnStatus = Me.RestoreFromFile(Me.RestoreFromServerName, Me.RestoreToServerName, RestoreFromDatabaseName, RestoreToDatabaseName, False, strFileName, DatabaseBASE.RestoreTypeEnum.DATABASE, True, System.DateTime.MinValue, objBackupHistory.Position)
                        If blnStatus = False Then Exit For
                    Case "LOG"
                        ' Only the log entry whose file, as the target server reads it, and
                        ' position are the chosen ones gets the caller's point in time and
                        ' KeepOpenWhenFinished. Every earlier log passes True and DateTime.MinValue
                        ' so that later logs in the chain can still be applied.
                        If strFileName = Me.RestoreFromFileName AndAlso objBackupHistory.Position = Me.RestoreFromFilePosition Then
                            'If the last restore file then complete with recovery 
                            blnStatus = Me.RestoreFromFile(Me.RestoreFromServerName, Me.RestoreToServerName, RestoreFromDatabaseName, RestoreToDatabaseName, False, strFileName, DatabaseBASE.RestoreTypeEnum.Log, Me.KeepOpenWhenFinished, RestoreToPointInTime, objBackupHistory.Position)
                            If blnStatus = False Then Exit For
                        Else
                            'Restore from log backup  (without recovery)
                            blnStatus = Me.RestoreFromFile(Me.RestoreFromServerName, Me.RestoreToServerName, RestoreFromDatabaseName, RestoreToDatabaseName, False, strFileName, DatabaseBASE.RestoreTypeEnum.Log, True, System.DateTime.MinValue, objBackupHistory.Position)
                            If blnStatus = False Then Exit For
                        End If
                End Select
            Next

            'Perform database post-restore operations
            '-------------------------------------------------------------------------------------------------------------------------
            PostDatabaseRestore()

        Catch ex As Exception
            Me.Start("Restoring database " & RestoreToDatabaseName & " (" & RestoreToServerName & ")")
            Me.Finish(False, ex.Message)
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name())
        End Try
    End Sub
#End Region

#Region " Backup before restore "
    ''' <summary>
    ''' Backs up the target before it is overwritten when asked to, and returns whether the restore
    ''' may go on. A new database has nothing to back up, so it returns True at once; without a
    ''' requested backup it also returns True with no prompt. A failed backup is shown as a failed
    ''' step, and the user then chooses: Yes gives True, No gives False.
    ''' </summary>
    Private Function VerifyBackupBeforeRestore() As Boolean
        If Me.RestoreNewDatabase = True Then Return True

        Dim blnReturn As Boolean = True
        Try
            If Me.DoBackupBeforeRestore = True Then
                Me.Start("Performing database backup: " & RestoreToDatabaseName & " (" & RestoreToServerName & ")")

                Try
                    ' DoBackup takes compression as 1 or 0, so the Boolean option is turned into
                    ' that number.
                    Dim intCompressFlag As Integer = 0
                    If Me.DoBackupBeforeRestoreCompress = True Then intCompressFlag = 1
                    ' The target is cast to DatabaseBASE to reach DoBackup. The expiration days
                    ' arrive clamped to 0 or more, e.g. a stored -3 is sent as 0.
                    CType(EnterpriseModule.Servers(RestoreToServerName).Databases(RestoreToDatabaseName), DatabaseBASE).DoBackup(DatabaseBASE.BackupTypeEnum.D, Me.DoBackupBeforeRestoreLocation, Me.DoBackupBeforeRestoreExpirationDays, "", "", "", False, 0, 0, 0, intCompressFlag, Nothing, "", 1, DatabaseBASE.BackupToEnum.NativeSQL, "", True)
                    Me.Finish(True)
                Catch ex As Exception
                    Me.Finish(False, ex.Message)
                    blnReturn = False
                End Try
            End If
        Catch ex As Exception
            ' Any error outside the inner block is treated like a failed backup and leads to the
            ' same prompt.
            blnReturn = False
        End Try

        If blnReturn = False Then
            If MsgBox("Database backup operation FAILED!" & vbCrLf & "Do you wish to continue with the restore operation?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function
#End Region

#Region " Verify/Restore file exist checking. "
    ''' <summary>
    ''' Returns the backup file name RestoreFromFile should use on strServerName, or an empty string
    ''' when the user aborts a dialog or any error occurs. A file that exists is returned as given,
    ''' after asking for a key if it is encrypted. A missing file whose name holds either of the two
    ''' markers below is accepted as it is. Any other missing file opens the relocation dialog, and
    ''' the new path is checked again by recursion until the file is found or the user aborts.
    ''' </summary>
    Private Function VerifyFileExist(ByVal strServerName As String, ByVal strBackupFileName As String) As String
        Try
            Dim objBackupFileName As BackupFile = New BackupFile(EnterpriseModule.Servers(strServerName), strBackupFileName)
            If objBackupFileName.Exists = True Then
                Try
                    If objBackupFileName.IsEncrypted = True Then
                        ' The dialog opens with the last key entered. Leaving the Using block
                        ' through Return still disposes the dialog.
                        Using dlgDecrypt As New dlgRestoreDecrypt(Me.m_strTempEncryptionFile)
                        dlgDecrypt.ShowDialog(Me)
                        If dlgDecrypt.Aborted Then Return ""
                        Me.m_strTempEncryptionFile = dlgDecrypt.EncryptionKey
                        End Using
                    Else
                        Me.m_strTempEncryptionFile = ""
                    End If
                Catch ex As Exception
                    ' A failure while checking or asking for the key clears the key but still
                    ' returns the name, so the restore is attempted without one.
                    Me.m_strTempEncryptionFile = ""
                End Try
                Return strBackupFileName
            Else

                If objBackupFileName.Name.ToString.Contains("TSMA:") _
                    Or objBackupFileName.Name.ToString.Contains("TSMB:") Then
                    If objBackupFileName.IsEncrypted = True Then
                        Using dlgDecrypt As New dlgRestoreDecrypt(Me.m_strTempEncryptionFile)
                        dlgDecrypt.ShowDialog(Me)
                        If dlgDecrypt.Aborted Then Return ""
                        Me.m_strTempEncryptionFile = dlgDecrypt.EncryptionKey
                        End Using
                        ' The Name of the BackupFile object is returned here, not the string
                        ' passed in.
                        Return objBackupFileName.Name
                    Else
                        Return objBackupFileName.Name
                    End If
                End If

                Using dlgReloc As New dlgRestoreFileRelocation(strBackupFileName)
                dlgReloc.ShowDialog(Me)
                If dlgReloc.Aborted Then Return ""
                ' For example, if the user enters another path that is also missing, this call
                ' opens the relocation dialog again, now showing that path.
                Return VerifyFileExist(strServerName, dlgReloc.BackupFileName)
                End Using
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function
#End Region

#Region " Restore Execution "
    ''' <summary>
    ''' Runs one restore command for strBackupFileName on the target server and returns True when
    ''' that command completed without an exception. The file is first found through VerifyFileExist
    ''' on the target server; a missing or aborted file returns False before any command runs. With
    ''' bolRestoreNewDatabase the command creates the database at the new-database data and log
    ''' locations; otherwise it restores into the existing target database with dtmPointOfTime.
    ''' </summary>
    Private Function RestoreFromFile(ByVal strRestoreFromServerName As String, ByVal strRestoreToServerName As String, ByVal strRestoreFromDatabaseName As String, ByVal strRestoreToDatabaseName As String, ByVal bolRestoreNewDatabase As Boolean, ByVal strBackupFileName As String, ByVal [enuRestoreType] As DatabaseBASE.RestoreTypeEnum, ByVal bolKeepOpen As Boolean, ByVal dtmPointOfTime As Date, ByVal intBackupFilePosition As Integer) As Boolean
        Dim blnReturn As Boolean = True
        Dim blnDropDatabase As Boolean = False
        Dim blnDropOnError As Boolean = False
        Dim blnDatabaseCreated As Boolean = True

        'Verify that the restore file exist
        '-------------------------------------------------------------------------------------------------------------------------
        Dim blnFileOk As Boolean = True
        Dim strBackupFileNameFound As String = ""
        Me.Start("Verifying access to backup file '" & strBackupFileName & "' on server '" & strRestoreToServerName & "'")
        Try
            strBackupFileNameFound = VerifyFileExist(strRestoreToServerName, strBackupFileName)
            ' Trim makes a name made only of spaces count as not found.
            If Trim(strBackupFileNameFound) = "" Then
                Me.Finish(False, "Failed to locate necessary backup file " & strBackupFileName)
                Return False
            Else
                Me.Finish(True)
            End If
            ' The BackupFile is built from the name that was found, which can differ from
            ' strBackupFileName after relocation, and its Name is what goes into the command.
            Dim objBackupFile As BackupFile = New BackupFile(EnterpriseModule.Servers(strRestoreToServerName), strBackupFileNameFound)

            If blnFileOk = True Then
                'If we're restoring a full database - and we requested a NEW database - first create the new database
                If bolRestoreNewDatabase = True Then
                    ' A failed directory check is shown as a failed step but does not stop the
                    ' create step below; only the restore command itself sets the return value.
                    Me.Start("Verifying new database data location on server '" & strRestoreToServerName & "' (" & Me.RestoreNewDatabaseDataLocation & ")")
                    Try
                        CType(EnterpriseModule.Servers(strRestoreToServerName), SQLServerBASE).Extended.VerifyDirectory(Me.RestoreNewDatabaseDataLocation)
                        Me.Finish(True)
                    Catch ex As Exception
                        Me.Finish(False, ex.Message)
                    End Try

                    Me.Start("Verifying new database log location on server '" & strRestoreToServerName & "' (" & Me.RestoreNewDatabaseLogLocation & ")")
                    Try
                        CType(EnterpriseModule.Servers(strRestoreToServerName), SQLServerBASE).Extended.VerifyDirectory(Me.RestoreNewDatabaseLogLocation)
                        Me.Finish(True)
                    Catch ex As Exception
                        Me.Finish(False, ex.Message)
                    End Try


                    Me.Start("Creating database " & strRestoreToDatabaseName & " (" & strRestoreToServerName & ") from file: '" & objBackupFile.Name & "'")
                    Try
                        Me.CurrentExecutionProgress = 0
                        Me.CurrentExecutionText = " - Creating database " & strRestoreToDatabaseName & " (" & strRestoreToServerName & ") from file: '" & objBackupFile.Name & "':"
                        ' The fifth argument to RestoreCommand is True when the text
                        ' GetFileExtention returns for the file contains the letter c, and the key
                        ' argument stays empty when no key was entered.
                        If m_strTempEncryptionFile = "" Then
                            ' For a new database the existing-database name is empty and the
                            ' target name and both locations are filled in instead; the point in
                            ' time is always MinValue on this path.
                            CType(EnterpriseModule.Servers(strRestoreToServerName), SQLServerBASE).Query.ExecuteNonQuery(EnterpriseModule.Servers(strRestoreToServerName).RestoreCommand("", enuRestoreType, objBackupFile.Name, bolKeepOpen, GetFileExtention(objBackupFile.Name).Contains("c"), "", intBackupFilePosition, strRestoreToDatabaseName, Me.RestoreNewDatabaseDataLocation, Me.RestoreNewDatabaseLogLocation, System.DateTime.MinValue, True), 600000, "", New QueryHandler(AddressOf SqlMessageHandler, AddressOf OleMessageHandler))
                        Else
                            ' With a key stored by VerifyFileExist, the key goes through the
                            ' target server's EncryptKey before it is placed in the command.
                            CType(EnterpriseModule.Servers(strRestoreToServerName), SQLServerBASE).Query.ExecuteNonQuery(EnterpriseModule.Servers(strRestoreToServerName).RestoreCommand("", enuRestoreType, objBackupFile.Name, bolKeepOpen, GetFileExtention(objBackupFile.Name).Contains("c"), CType(EnterpriseModule.Servers(strRestoreToServerName), SQLServerBASE).Extended.EncryptKey(m_strTempEncryptionFile), intBackupFilePosition, strRestoreToDatabaseName, Me.RestoreNewDatabaseDataLocation, Me.RestoreNewDatabaseLogLocation, System.DateTime.MinValue, True), 600000, "", New QueryHandler(AddressOf SqlMessageHandler, AddressOf OleMessageHandler))
                        End If
                        Me.Finish(True)
                    Catch ex As Exception
                        Me.Finish(False, ex.Message)
                        blnReturn = False
                    Finally
                        ' Resets the execution text to a line break whether the command succeeded
                        ' or failed.
                        Me.CurrentExecutionText = vbCrLf
                    End Try
                Else
                    ' If the target lookup fails or yields Nothing, the exception raised when it
                    ' is used falls to the outer Catch, and the method returns False.
                    Dim objDatabase As Database
                    'Get the target database object
                    objDatabase = EnterpriseModule.Servers(strRestoreToServerName).Databases(strRestoreToDatabaseName)

                    Me.Start("Restoring " & [enuRestoreType].ToString & " " & strRestoreToDatabaseName & " (" & strRestoreToServerName & ") from file: '" & objBackupFile.Name & "'")
                    Try
                        Me.CurrentExecutionProgress = 0
                        Me.CurrentExecutionText = " - Restoring " & [enuRestoreType].ToString & " " & strRestoreToDatabaseName & " (" & strRestoreToServerName & ") from file: '" & objBackupFile.Name & "':"
                        If m_strTempEncryptionFile = "" Then
                            ' For an existing database the name comes from the database object,
                            ' the new-database fields are empty and dtmPointOfTime is passed; it
                            ' is MinValue except for the log entry that ends a RestoreLog chain.
                            CType(EnterpriseModule.Servers(strRestoreToServerName), SQLServerBASE).Query.ExecuteNonQuery(EnterpriseModule.Servers(strRestoreToServerName).RestoreCommand(objDatabase.Name, enuRestoreType, objBackupFile.Name, bolKeepOpen, GetFileExtention(objBackupFile.Name).Contains("c"), "", intBackupFilePosition, "", "", "", dtmPointOfTime, True), 600000, "", New QueryHandler(AddressOf SqlMessageHandler, AddressOf OleMessageHandler))
                        Else
                            CType(EnterpriseModule.Servers(strRestoreToServerName), SQLServerBASE).Query.ExecuteNonQuery(EnterpriseModule.Servers(strRestoreToServerName).RestoreCommand(objDatabase.Name, enuRestoreType, objBackupFile.Name, bolKeepOpen, GetFileExtention(objBackupFile.Name).Contains("c"), CType(EnterpriseModule.Servers(strRestoreToServerName), SQLServerBASE).Extended.EncryptKey(m_strTempEncryptionFile), intBackupFilePosition, "", "", "", dtmPointOfTime, True), 600000, "", New QueryHandler(AddressOf SqlMessageHandler, AddressOf OleMessageHandler))
                        End If
                        Me.Finish(True)
                    Catch ex As Exception
                        Me.Finish(False, ex.Message)
                        blnReturn = False
                    Finally
                        Me.CurrentExecutionText = vbCrLf
                    End Try
                End If
            End If

            'Return the completion code of the restore
            RestoreFromFile = blnReturn
        Catch ex As Exception
            ' Errors outside the step-level handlers, such as building the BackupFile, also make
            ' the method return False.
            Me.Finish(False, ex.Message)
            RestoreFromFile = False
        End Try
    End Function
#End Region

#Region " Pre-Restore operations (Kill Conenctions etc.) "
    ''' <summary>
    ''' Removes user connections from the target database so the restore can take it over, and skips
    ''' this for a new database, which has none yet. The user is asked once and shown the connection
    ''' count; answering No leaves the connections open and the restore still goes ahead. Each kill
    ''' is its own step, so one failure is shown and the rest are still tried. Errors while reading
    ''' the database or its connections are only logged.
    ''' </summary>
    Private Function PreDatabaseRestore() As Boolean
        Dim blnReturn As Boolean

        'Don't do pre-restore processes on a newly created database
        If Me.RestoreNewDatabase = True Then
            Return True
        End If

        'Get the actual database object
        Dim objDatabase As Database = EnterpriseModule.Servers(Me.RestoreToServerName).Databases(Me.RestoreToDatabaseName)

        'Kill active connections of the database
        Try
            'If there're any connections then kill them
            Dim colConnections As ConnectionCollection = objDatabase.Connections
            If colConnections.Count > 0 Then
                Dim resMBoxResult As MsgBoxResult
                resMBoxResult = MsgBox("There are currently " & colConnections.Count.ToString & " connected users to this database," & vbCrLf & "In order to preform a restore - these connections must be dropped from the database" & vbCrLf & "Do you want BelvoNor Pro to ""kill"" these connections?", MsgBoxStyle.YesNo)
                If resMBoxResult = MsgBoxResult.Yes Then
                    Dim objConnection As Connection
                    For Each objConnection In colConnections
                        Me.Start("Killing connection " & objConnection.SPID & " on database " & Me.RestoreToDatabaseName & " (" & Me.RestoreToServerName & ")")
                        Try
                            objConnection.Kill()
                            Me.Finish(True)
                        Catch ex As Exception
                            Me.Finish(False, ex.Message)
                        End Try
                    Next
                End If
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name())
        End Try
    End Function
#End Region

#Region " Post Restore operations (Check Restore, Set to online, etc) "
    ''' <summary>
    ''' Checks that the target can be read after the restore and, unless it was asked to stay open,
    ''' sets it ONLINE; if the status is still not ONLINE, CloseUnfinishedRestore is tried. For a
    ''' new database it offers FixAllDatabaseUsers when the backup came from an external file or
    ''' another server, then refreshes that server in the tree. A database that cannot be read ends
    ''' the method as one failed step.
    ''' </summary>
    Private Function PostDatabaseRestore() As Boolean
        Dim blnReturn As Boolean
        Dim objDatabase As Database

        Me.Start("Reading database object " & Me.RestoreToDatabaseName & " (" & Me.RestoreToServerName & ")")
        Try
            'Get the actual database object
            objDatabase = EnterpriseModule.Servers(Me.RestoreToServerName).Databases(Me.RestoreToDatabaseName)
            ' A Nothing database object is turned into an exception, so the Catch at the end shows
            ' it as a failed step and the remaining steps are skipped.
            If objDatabase Is Nothing Then Throw New Exception("Unable to read database [" & Me.RestoreToDatabaseName & "] object on server [" & Me.RestoreToServerName & "]")
            Me.Finish(True)

            'Set database to online
            If Not Me.KeepOpenWhenFinished Then
                Me.Start("Setting database " & Me.RestoreToDatabaseName & " (" & Me.RestoreToServerName & ") to ONLINE")
                Try
                    objDatabase.Properties.Status = DatabasePropertiesBASE.StatusEnum.ONLINE
                    Me.Finish(True)
                Catch ex As Exception
                    Me.Finish(False, ex.Message)
                End Try

                ' The status is read back after it is set, so a set that failed or did not take
                ' effect leads to the close-restore step.
                Try
                    'If database is still not online then it probably requires finishing restore operation
                    If objDatabase.Properties.Status <> DatabasePropertiesBASE.StatusEnum.ONLINE Then
                        'Finish up the restore
                        Me.Start("Finishing unclosed restore operations on database " & Me.RestoreToDatabaseName & " (" & Me.RestoreToServerName & ")")
                        Try
                            objDatabase.CloseUnfinishedRestore()
                            Me.Finish(True)
                        Catch ex As Exception
                            Me.Finish(False, ex.Message)
                        End Try
                    End If

                Catch ex As Exception
                    EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name())
                End Try

            End If

            If Me.RestoreNewDatabase = True Then
                ' Example: a new database restored from ExternalData onto its own server still
                ' gets the prompt, and so does any source on another server; a Data restore onto
                ' the same server does not.
                If Me.RestoreFromType = RestoreFromTypeEnum.ExternalData Or Me.RestoreFromServerName <> Me.RestoreToServerName Then
                    'Fix user relations
                    Dim resMBoxResult As MsgBoxResult = MsgBox("Do you want BelvoNor Pro to attempt to automatically fix the user relations of this database?", MsgBoxStyle.YesNo)
                    If resMBoxResult = MsgBoxResult.Yes Then
                        Me.Start("Fixing database users on database " & Me.RestoreToDatabaseName & " (" & Me.RestoreToServerName & ")")
                        Try
                            objDatabase.FixAllDatabaseUsers()
                            Me.Finish(True)
                        Catch ex As Exception
                            Me.Finish(False, ex.Message)
                        End Try
                    End If
                End If

                ' Refresh errors are dropped, so a problem refreshing the tree does not add a
                ' failed step after a finished restore.
                Try
                    'AUTO REFRESH - Router
                    If Me.RestoreToServerName <> "" Then EnterpriseModule.GlobalTreeServer.TreeServerRefreshSpecific(Me.RestoreToServerName)

                Catch ex As Exception

                End Try
            End If

        Catch ex As Exception
            Me.Finish(False, ex.Message)
        End Try

    End Function
#End Region

#End Region

#Region " Restore Execution Event Handlers "
    ''' <summary>
    ''' Receives info messages raised while a restore command runs, wired in through the
    ''' QueryHandler built in RestoreFromFile. Progress messages set CurrentExecutionProgress. Every
    ''' other message is added to the execution text, and if any error in it has class 16 the
    ''' current step is marked failed with that message.
    ''' </summary>
    Private Sub SqlMessageHandler(ByVal sender As Object, ByVal e As SqlInfoMessageEventArgs)
        Try
            ' For "10 percent processed." the replacements remove the phrase and the period,
            ' leaving "10 ", which trims to the number 10 and becomes the progress; if any other
            ' words remain, IsNumeric fails and the message is ignored.
            If e.Message.Contains("percent backed up") Or e.Message.Contains("percent processed") Or e.Message.Contains("percent restored") Then
                If IsNumeric(Trim(e.Message.Replace("percent backed up", "").Replace(".", "").Replace("percent processed", "").Replace("percent restored", ""))) = True Then Me.CurrentExecutionProgress = Trim(e.Message.Replace("percent backed up", "").Replace(".", "").Replace("percent processed", "").Replace("percent restored", ""))
            Else
                Dim blnIsError As Boolean = False
                Dim objError As SqlError

                For Each objError In e.Errors
                    ' Only class 16 exactly is tested, so messages of any other class are shown
                    ' but do not fail the step.
                    If objError.Class = 16 Then blnIsError = True
                Next

                Me.CurrentExecutionText = vbCrLf & e.Message
                'Raise an error
                If blnIsError = True Then
                    Me.Finish(False, e.Message)
                End If
            End If
        Catch ex As Exception
            ' Errors inside the handler are logged and not passed back to the running command.
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name())
        End Try
    End Sub
    ''' <summary>
    ''' Handles messages from commands run through OLE DB the same way as SqlMessageHandler; only
    ''' the test for a failing error differs.
    ''' </summary>
    Private Sub OleMessageHandler(ByVal sender As Object, ByVal e As OleDbInfoMessageEventArgs)
        Try
            If e.Message.Contains("percent backed up") Or e.Message.Contains("percent processed") Or e.Message.Contains("percent restored") Then
                If IsNumeric(Trim(e.Message.Replace("percent backed up", "").Replace(".", "").Replace("percent processed", "").Replace("percent restored", ""))) = True Then Me.CurrentExecutionProgress = Trim(e.Message.Replace("percent backed up", "").Replace(".", "").Replace("percent processed", "").Replace("percent restored", ""))
            Else
                Dim blnIsError As Boolean = False
                Dim objError As OleDbError

                For Each objError In e.Errors
                    ' OLE DB gives no severity class, so the SQLSTATE class is tested: "00" and "01"
                    ' are success and warning, any other class marks the step as failed.
                    If Not String.IsNullOrEmpty(objError.SQLState) AndAlso Not objError.SQLState.StartsWith("00") AndAlso Not objError.SQLState.StartsWith("01") Then blnIsError = True
                Next

                Me.CurrentExecutionText = vbCrLf & e.Message
                'Raise an error
                If blnIsError = True Then
                    Me.Finish(False, e.Message)
                End If
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name())
        End Try
    End Sub
#End Region

#End Region

End Class
