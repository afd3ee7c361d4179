' Runs a database backup of one fixed type on every selected database in turn, passing the backup
' settings held in this form's properties to each database's DoBackup. The constructor fixes the
' backup type, and the caller sets the public properties before execution starts, because
' StartExecution reads them all for each database. DoBackup receives a QueryHandler wrapping
' SqlMessageHandler and OleMessageHandler, so server info messages come back here while the backup
' runs. Those handlers turn "percent" messages into the progress value, write other messages to
' the output text and fail the current step when an error is reported. Each database gets its own
' Start/Finish, so one failure does not stop the others.
Imports BelvoNor.Engine.Base, BelvoNor.Engine.Pro

Public Class frmActionDbBackup
    Inherits ezmsActionBase

    ''' <summary>
    ''' Set only by the constructor and exposed through a read-only property, so the type cannot
    ''' change between construction and execution.
    ''' </summary>
    Private m_enuBackupType As BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum
    Private ReadOnly Property BackupType() As BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum
        Get
            Return m_enuBackupType
        End Get
    End Property
    Private m_strBackupLocation As String
    Public Property BackupLocation() As String
        Get
            Return m_strBackupLocation
        End Get
        Set(ByVal strLoc As String)
            ' Strings.Trim drops leading and trailing spaces from the entered location and turns
            ' Nothing into an empty string.
            m_strBackupLocation = Trim(strLoc)
        End Set
    End Property

    Private m_bolCompress As Boolean
    Private m_intTTL As Integer
    Public Property TTL() As Integer
        Get
            Return m_intTTL
        End Get
        Set(ByVal intTTL As Integer)
            m_intTTL = intTTL
        End Set
    End Property
    Private m_strEncryptionKey As String
    Public Property EncryptionKey() As String
        Get
            Return m_strEncryptionKey
        End Get
        Set(ByVal strKey As String)
            m_strEncryptionKey = strKey
        End Set
    End Property
    Private m_strFtpLocation As String
    Public Property FtpLocation() As String
        Get
            Return m_strFtpLocation
        End Get
        Set(ByVal strLocation As String)
            m_strFtpLocation = strLocation
        End Set
    End Property
    Private m_strCopyLocation As String
    Public Property CopyLocation() As String
        Get
            Return m_strCopyLocation
        End Get
        Set(ByVal strLocation As String)
            m_strCopyLocation = strLocation
        End Set
    End Property
    Private m_intCompressionLevel As Integer
    Public Property CompressionLevel() As Integer
        Get
            Return m_intCompressionLevel
        End Get
        Set(ByVal intCompressionLevel As Integer)
            m_intCompressionLevel = intCompressionLevel
        End Set
    End Property
    Private m_intBlockSize As Integer
    Public Property BlockSize() As Integer
        Get
            Return m_intBlockSize
        End Get
        Set(ByVal intBlockSize As Integer)
            m_intBlockSize = intBlockSize
        End Set
    End Property

    Private m_intBufferCount As Integer
    Public Property BufferCount() As Integer
        Get
            Return m_intBufferCount
        End Get
        Set(ByVal intBufferCount As Integer)
            m_intBufferCount = intBufferCount
        End Set
    End Property

    Private m_intMaxTransferSize As Integer
    Public Property MaxTransferSize() As Integer
        Get
            Return m_intMaxTransferSize
        End Get
        Set(ByVal intMaxTransferSize As Integer)
            m_intMaxTransferSize = intMaxTransferSize
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty string, so DoBackup gets "" rather than Nothing when no description is
    ''' set; the other string settings start as Nothing.
    ''' </summary>
    Private m_strBackUpDescription As String = ""
    Public Property BackupDescription() As String
        Get
            Return m_strBackUpDescription
        End Get
        Set(ByVal strBackupDescription As String)
            m_strBackUpDescription = strBackupDescription
        End Set
    End Property
    Private m_intNumberOfThreads As Integer
    Public Property NumberOfThreads() As Integer
        Get
            Return m_intNumberOfThreads
        End Get
        Set(ByVal intNumberOfThreads As Integer)
            m_intNumberOfThreads = intNumberOfThreads
        End Set
    End Property

    Private m_enuBackupTo As BelvoNor.Engine.Base.DatabaseBASE.BackupToEnum
    Public Property BackupTo() As BelvoNor.Engine.Base.DatabaseBASE.BackupToEnum
        Get
            Return m_enuBackupTo
        End Get
        Set(ByVal enuBackupTo As BelvoNor.Engine.Base.DatabaseBASE.BackupToEnum)
            m_enuBackupTo = enuBackupTo
        End Set
    End Property
    Private m_strTsmManagementClass As String
    Public Property TsmManagementClass() As String
        Get
            Return m_strTsmManagementClass
        End Get
        Set(ByVal strTsmManagementClass As String)
            m_strTsmManagementClass = strTsmManagementClass
        End Set
    End Property

    Private m_bolIncludeDateAndTimeInName As Boolean
    Public Property IncludeDateAndTimeInName() As Boolean
        Get
            Return m_bolIncludeDateAndTimeInName
        End Get
        Set(ByVal bolIncludeDateAndTimeInName As Boolean)
            m_bolIncludeDateAndTimeInName = bolIncludeDateAndTimeInName
        End Set
    End Property


    ''' <summary>
    ''' The title is built from the enum member name, so BackupTypeEnum.D gives "Database (D)
    ''' Backup".
    ''' </summary>
    Public Sub New(ByRef colSelectedItems As TreeSelectionCollection, ByVal enuBackupType As BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum)
        MyBase.New(colSelectedItems, "Database (" & enuBackupType.ToString() & ") Backup", False, True, True)
        Me.InitializeComponent()
        ' This is a Shared setting, so it switches off the cross-thread check for every control in
        ' the process, not just this form; the message handlers then update the form directly.
        Control.CheckForIllegalCrossThreadCalls = False
        Me.Text = " Executing: " & ActionTitle
        m_enuBackupType = enuBackupType
    End Sub

    Protected Overrides Sub StartExecution()
        Try
            Me.StartAll()
            Dim strBackupTypeDescription As String = ""
            Select Case BackupType
                Case DatabaseBASE.BackupTypeEnum.D
                    strBackupTypeDescription = "DATA"
                Case DatabaseBASE.BackupTypeEnum.I
                    strBackupTypeDescription = "DIFFERENTIAL"
                Case DatabaseBASE.BackupTypeEnum.L
                    strBackupTypeDescription = "LOG"
            End Select

            ' Selections that are not databases, such as servers, are skipped without any message.
            For Each objSelection As TreeSelection In MyBase.SelectedItems
                If objSelection.SelectionType = TreeSelection.TreeSelectionTypeEnum.Database Then

                    Start("Executing " & objSelection.DatabaseName & " (" & objSelection.ServerName & ") " & strBackupTypeDescription & " backup")
                    Try
                        ' Reset before each database so the bar does not keep the previous
                        ' database's final percentage.
                        Me.CurrentExecutionProgress = 0
                        Me.CurrentExecutionText = " - Executing " & objSelection.DatabaseName & " (" & objSelection.ServerName & ") " & strBackupTypeDescription & " backup:"
                        ' A new QueryHandler is built for each database, and every setting is read
                        ' at this point, so changes made before the next database starts would be
                        ' used for it.
                        Servers(objSelection.ServerName).Databases().Item(objSelection.DatabaseName).DoBackup(Me.BackupType, Me.BackupLocation, Me.TTL, Me.EncryptionKey, Me.FtpLocation, Me.CopyLocation, True, Me.BlockSize, Me.BufferCount, Me.MaxTransferSize, CompressionLevel, New QueryHandler(AddressOf SqlMessageHandler, AddressOf OleMessageHandler), Me.BackupDescription, Me.NumberOfThreads, Me.BackupTo, Me.TsmManagementClass, Me.IncludeDateAndTimeInName)
                        Me.Finish(True)
                    Catch objException As Exception
                        Me.Finish(False, objException.Message)
                    Finally
                        ' Runs on success and on failure alike, so each database's output ends
                        ' with a line break before the next one starts.
                        CurrentExecutionText = vbCrLf
                    End Try

                End If
            Next
        Catch objException As Exception
            ' Catches failures outside the per-database block, such as enumerating SelectedItems;
            ' FinishAll still runs through Finally.
            Me.Finish(False, objException.Message)
        Finally
            Me.FinishAll()
        End Try
    End Sub

    ''' <summary>
    ''' Progress messages are parsed by removing the known phrases and every period and then
    ''' trimming: "25 percent processed." becomes "25", which is numeric and sets progress to 25.
    ''' Such messages return early and never reach the output text. A message that does not parse to
    ''' a number is dropped as well.
    ''' </summary>
    Private Sub SqlMessageHandler(ByVal sender As Object, ByVal e As System.Data.SqlClient.SqlInfoMessageEventArgs)

        Try
            If e.Message.Contains("percent backed up") Or e.Message.Contains("percent processed") Or e.Message.Contains("percent restored") Then
                If IsNumeric(Trim(e.Message.Replace("percent backed up", "").Replace(".", "").Replace("percent processed", "").Replace("percent restored", ""))) Then
                    Me.CurrentExecutionProgress = CInt(Trim(e.Message.Replace("percent backed up", "").Replace(".", "").Replace("percent processed", "").Replace("percent restored", "")))
                End If
                Return
            End If

            Dim bolError As Boolean = False

            ' Only errors of class exactly 16 set the flag; messages with other classes are shown
            ' as text without failing the step.
            For Each sqlError As System.Data.SqlClient.SqlError In e.Errors
                If sqlError.Class = 16 Then
                    bolError = True
                End If
            Next

            ' The message is written before Finish(False), so the error text shows in the output
            ' as well as in the failed step.
            Me.CurrentExecutionText = vbCrLf & e.Message

            If bolError Then
                Me.Finish(False, e.Message)
            End If
        Catch exception As Exception
            ' Exceptions are logged and not rethrown, so a message that cannot be handled does not
            ' escape from the driver's event callback into the running backup.
            ActivityLogger.Exception(exception, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Same progress parsing and early return as SqlMessageHandler, for backups that run over OLE
    ''' DB.
    ''' </summary>
    Private Sub OleMessageHandler(ByVal sender As Object, ByVal e As System.Data.OleDb.OleDbInfoMessageEventArgs)

        Try
            If e.Message.Contains("percent backed up") Or e.Message.Contains("percent processed") Or e.Message.Contains("percent restored") Then
                If IsNumeric(Trim(e.Message.Replace("percent backed up", "").Replace(".", "").Replace("percent processed", "").Replace("percent restored", ""))) Then
                    Me.CurrentExecutionProgress = CInt(Trim(e.Message.Replace("percent backed up", "").Replace(".", "").Replace("percent processed", "").Replace("percent restored", "")))
                End If
                Return
            End If


            Dim bolErrorFound As Boolean = False
            For Each oleError As System.Data.OleDb.OleDbError In e.Errors
                ' OLE DB gives no severity class, so the SQLSTATE class is tested: "00" and "01" are
                ' success and warning, any other class is an error.
                If Not String.IsNullOrEmpty(oleError.SQLState) AndAlso Not oleError.SQLState.StartsWith("00") AndAlso Not oleError.SQLState.StartsWith("01") Then bolErrorFound = True
            Next
            ' Every message that is not a progress message is shown, whether or not it is an
            ' error.
            Me.CurrentExecutionText = vbCrLf & e.Message

            If bolErrorFound Then
                Me.Finish(False, e.Message)
            End If
        Catch exception As Exception
            ActivityLogger.Exception(exception, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

End Class
