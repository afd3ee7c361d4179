' Represents one backup step of a maintenance rule by mapping its settings onto the generic
' integer, bit and string slots of the base action, and turns them into a backup command for a
' named database. Settings live in memory through the typed properties, and only SetValues,
' through the base Update, writes them to sqlmanage..ET_ACTION. Update inserts when the Id is
' still 0 and updates otherwise. The loading constructor lets the base read the row by id, while
' the second constructor starts an unsaved action tied to a rule, so callers must still call
' Update before the action exists in the table.
Imports BelvoNor.Engine.Base
Public Class MaintenanceRuleActionBackup
    Inherits MaintenanceRuleActionBase


    ' -----------------------------------------------------------------
    '   Constructor
    ' -----------------------------------------------------------------
    ' Use this when loading from the database
    Public Sub New( _
    ByRef objServer As SQLServer, _
    ByVal intActionId As Integer)
        ' The base constructor reads every slot from the stored row before this constructor body
        ' runs, so nothing needs to be set here on load.
        MyBase.New(objServer, intActionId)

    End Sub
    ' Use this when creating new child classes
    Public Sub New(ByRef objServer As SQLServer, _
    ByRef objRule As MaintenanceRule, _
    ByVal enuBackupType As DatabaseBASE.BackupTypeEnum, _
    ByVal strLocation As String, _
    ByVal intTTL As Integer, _
    ByVal strEncryptionKey As String, _
    ByVal strFtpLocation As String, _
    ByVal strCopyLocation As String, _
    ByVal intBlockSize As Integer, _
    ByVal intBufferCount As Integer, _
    ByVal intMaxTransferSize As Integer, _
    ByVal intCompressionLevel As Integer, _
    ByVal intNumberOfThreads As Integer, _
    ByVal enuBackupTo As DatabaseBASE.BackupToEnum, _
    ByVal strTsmManagementClass As String, _
    ByVal bolIncludeTimeInName As Boolean)
        ' The base leaves Id at 0, so the values set below exist only in memory until Update
        ' inserts them and assigns the new identity.
        MyBase.New(objServer, objRule)
        ' set the params
        BackupType = enuBackupType
        Location = strLocation
        TTL = intTTL
        EncryptionKey = strEncryptionKey
        FtpLocation = strFtpLocation
        CopyLocation = strCopyLocation
        CompressionLevel = intCompressionLevel
        BlockSize = intBlockSize
        BufferCount = intBufferCount
        MaxTransferSize = intMaxTransferSize
        NumberOfThreads = intNumberOfThreads
        BackupTo = enuBackupTo
        TsmManagementClass = strTsmManagementClass
        IncludeDateAndTimeInName = bolIncludeTimeInName

    End Sub


    ' -----------------------------------------------------------------
    '   Properties
    ' -----------------------------------------------------------------
    Public Property BackupType() As DatabaseBASE.BackupTypeEnum
        Get
            ' The enum is kept as its integer value in param_int_1, and any stored integer is cast
            ' back with no range check.
            Return CType(IntParam1, DatabaseBASE.BackupTypeEnum)
        End Get
        Set(ByVal Value As DatabaseBASE.BackupTypeEnum)
            IntParam1 = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' TTL, BlockSize, BufferCount, MaxTransferSize and CompressionLevel pass straight through to
    ''' param_int_2 to param_int_6 with no validation.
    ''' </summary>
    Public Property TTL() As Integer
        Get
            Return IntParam2
        End Get
        Set(ByVal Value As Integer)
            IntParam2 = Value
        End Set
    End Property
    Public Property BlockSize() As Integer
        Get
            Return IntParam3
        End Get
        Set(ByVal Value As Integer)
            IntParam3 = Value
        End Set
    End Property
    Public Property BufferCount() As Integer
        Get
            Return IntParam4
        End Get
        Set(ByVal Value As Integer)
            IntParam4 = Value
        End Set
    End Property
    Public Property MaxTransferSize() As Integer
        Get
            Return IntParam5
        End Get
        Set(ByVal Value As Integer)
            IntParam5 = Value
        End Set
    End Property
    Public Property CompressionLevel() As Integer
        Get
            Return IntParam6
        End Get
        Set(ByVal Value As Integer)
            IntParam6 = Value
        End Set
    End Property
    Public Property BackupTo() As DatabaseBASE.BackupToEnum
        Get
            Return CType(IntParam7, DatabaseBASE.BackupToEnum)
        End Get
        Set(ByVal Value As DatabaseBASE.BackupToEnum)
            IntParam7 = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Clamped on both read and write, so the command never gets fewer than one thread: a row
    ''' holding 0 reads as 1, and setting -3 stores 1.
    ''' </summary>
    Public Property NumberOfThreads() As Integer
        Get
            If IntParam8 < 1 Then
                Return 1
            End If
            Return IntParam8
        End Get
        Set(ByVal Value As Integer)
            If Value < 1 Then
                Value = 1
            End If
            IntParam8 = Value
        End Set
    End Property
    ''' <summary>
    ''' The string settings occupy param_nvarchar_1 to 5, and Update trims them and doubles single
    ''' quotes when saving, so a saved value loses its outer spaces.
    ''' </summary>
    Public Property Location() As String
        Get
            Return StrParam1
        End Get
        Set(ByVal Value As String)
            StrParam1 = Value
        End Set
    End Property
    Public Property TsmManagementClass() As String
        Get
            Return StrParam2
        End Get
        Set(ByVal Value As String)
            StrParam2 = Value
        End Set
    End Property
    Public Property FtpLocation() As String
        Get
            Return StrParam3
        End Get
        Set(ByVal Value As String)
            StrParam3 = Value
        End Set
    End Property
    Public Property CopyLocation() As String
        Get
            Return StrParam4
        End Get
        Set(ByVal Value As String)
            StrParam4 = Value
        End Set
    End Property
    Public Property EncryptionKey() As String
        Get
            Return StrParam5
        End Get
        Set(ByVal Value As String)
            StrParam5 = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored inverted in param_bit_5: a 0 bit, including the False default of a new object, means
    ''' the name does include date and time, so setting True writes 0.
    ''' </summary>
    Public Property IncludeDateAndTimeInName() As Boolean
        Get
            Return Not BolParam5
        End Get
        Set(ByVal Value As Boolean)
            BolParam5 = Not Value
        End Set
    End Property

    ' -----------------------------------------------------------------
    '   Public Methods
    ' -----------------------------------------------------------------
    Public Sub SetValues(ByVal enuBackupType As DatabaseBASE.BackupTypeEnum, _
    ByVal strLocation As String, _
    ByVal intTTL As Integer, _
    ByVal strEncryptionKey As String, _
    ByVal strFtpLocation As String, _
    ByVal strCopyLocation As String, _
    ByVal intBlockSize As Integer, _
    ByVal intBufferCount As Integer, _
    ByVal intMaxTransferSize As Integer, _
    ByVal intCompressionLevel As Integer, _
    ByVal intNumberOfThreads As Integer, _
    ByVal enuBackupTo As DatabaseBASE.BackupToEnum, _
    ByVal strTsmManagementClass As String, _
    ByVal bolIncludeDateAndTimeInName As Boolean)
        ' set the values
        BackupType = enuBackupType
        ' Every field is assigned before the single Update call, so one write carries the full
        ' set, and NumberOfThreads applies its clamp here as well.
        Location = strLocation
        TTL = intTTL
        EncryptionKey = strEncryptionKey
        FtpLocation = strFtpLocation
        CopyLocation = strCopyLocation
        BlockSize = intBlockSize
        BufferCount = intBufferCount
        MaxTransferSize = intMaxTransferSize
        CompressionLevel = intCompressionLevel
        NumberOfThreads = intNumberOfThreads
        BackupTo = enuBackupTo
        TsmManagementClass = strTsmManagementClass
        IncludeDateAndTimeInName = bolIncludeDateAndTimeInName
        ' update the database
        Update()
    End Sub
    Public Overrides Function ActionSQL(ByVal strDatabaseName As String) As String
        ' Passes the decoded settings to DatabaseCommands.BackupCommand, together with a fixed
        ' False and an empty string in two positions this class does not store, and returns that
        ' text unchanged.
        Return DatabaseCommands.BackupCommand(strDatabaseName, BackupType, Location, TTL, EncryptionKey, _
        FtpLocation, CopyLocation, False, BlockSize, BufferCount, _
         MaxTransferSize, CompressionLevel, "", NumberOfThreads, BackupTo, TsmManagementClass, _
         IncludeDateAndTimeInName)
    End Function


End Class
