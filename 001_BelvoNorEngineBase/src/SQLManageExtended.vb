Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' Client of the product's server extension (xp_sqlmanage.dll): each member runs one of its
''' master..xp_sqlm_* extended procedures through the server's Query, so files, drives and
''' processes are those of the SQL Server's machine. The rest registers, unloads, copies and
''' removes the extension itself. Errors of the server reach the caller as exceptions.
''' </summary>
Public Class SQLManageExtended

    Private Const EXTENSION_FILE_NAME As String = "xp_sqlmanage.dll"

    ''' <summary>
    ''' The extended procedures the extension holds, registered and dropped together.
    ''' </summary>
    Private Shared ReadOnly s_strMethods As String() = { _
        "xp_sqlm_version", "xp_sqlm_file_version", "xp_sqlm_processlist", "xp_sqlm_cpu_usage", "xp_sqlm_memory_status", _
        "xp_sqlm_list_logical_drives", "xp_sqlm_enum_services", "xp_sqlm_mac_address", _
        "xp_sqlm_file_delete", "xp_sqlm_file_copy", "xp_sqlm_file_move", "xp_sqlm_file_compress", "xp_sqlm_file_decompress", _
        "xp_sqlm_file_size", "xp_sqlm_verify_directory", _
        "xp_sqlm_encrypt", "xp_sqlm_decrypt", "xp_sqlm_encrypt_key", "xp_sqlm_decrypt_key", _
        "xp_sqlm_send_mail", "xp_sqlm_send_ftp", "xp_sqlm_tsm_connect", "xp_sqlm_tsm_enum_mgmntclasses"}

    Private m_objServer As SQLServerBASE

    Public Sub New(ByRef objServer As SQLServerBASE)
        m_objServer = objServer
    End Sub

    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

#Region "Extension version"

    ''' <summary>
    ''' Version of the extension loaded on the server, as its file carries it ("2, 0, 4, 4").
    ''' </summary>
    Public ReadOnly Property Version() As String
        Get
            Return IgnoreNullString(Server.Query.ExecuteScalar("EXEC master..xp_sqlm_version", 60, False, "", False, Nothing), "")
        End Get
    End Property

    ''' <summary>
    ''' Version as one number, its digits without the separators: "2, 0, 4, 4" gives 2044.
    ''' </summary>
    Public ReadOnly Property DllVersion() As Integer
        Get
            Return VersionNumber(Version)
        End Get
    End Property

    Private Shared Function VersionNumber(ByVal strVersion As String) As Integer
        Return CInt(strVersion.Replace(".", "").Replace(" ", "").Replace(",", ""))
    End Function

    ''' <summary>
    ''' The extension file shipped beside the program, the one DeployExtension copies.
    ''' </summary>
    Private ReadOnly Property LocalExtensionFile() As String
        Get
            Return Path.Combine(Application.StartupPath, EXTENSION_FILE_NAME)
        End Get
    End Property

    ''' <summary>
    ''' True when the server's extension is older than the file shipped beside the program, or
    ''' does not answer at all. With no file to ship there is nothing to upgrade to.
    ''' </summary>
    Public ReadOnly Property UpgradeNeeded() As Boolean
        Get
            If Not File.Exists(LocalExtensionFile) Then Return False
            Dim intShippedVersion As Integer = VersionNumber(FileVersionInfo.GetVersionInfo(LocalExtensionFile).FileVersion)
            Dim intServerVersion As Integer
            Try
                intServerVersion = DllVersion
            Catch ex As Exception
                Return True
            End Try
            Return intServerVersion < intShippedVersion
        End Get
    End Property

    ''' <summary>
    ''' Version text of a file on the server's machine.
    ''' </summary>
    Public Function FileVersionString(ByVal strFileName As String) As String
        Return IgnoreNullString(Server.Query.ExecuteScalar("EXEC master..xp_sqlm_file_version @filename", 60, True, "", False, Nothing, _
            New SqlParameter() {SqlParameterOf("@filename", strFileName)}), "")
    End Function

#End Region

#Region "Extension registration"

    ''' <summary>
    ''' Registers in master each extended procedure of the extension that is not registered yet.
    ''' </summary>
    Public Sub VerifyMethodsRegistration()
        For Each strMethod As String In s_strMethods
            Server.Query.ExecuteNonQuery("IF NOT EXISTS (SELECT [name] FROM master..sysobjects WHERE [name] = @functname AND [xtype] = N'X') " & _
                "EXEC master..sp_addextendedproc @functname = @functname, @dllname = @dllname", 60, "", Nothing, _
                New SqlParameter() {SqlParameterOf("@functname", strMethod), SqlParameterOf("@dllname", EXTENSION_FILE_NAME)})
        Next
    End Sub

    ''' <summary>
    ''' Drops from master each registered extended procedure of the extension.
    ''' </summary>
    Public Sub UnRegisterMethods()
        For Each strMethod As String In s_strMethods
            Server.Query.ExecuteNonQuery("IF EXISTS (SELECT [name] FROM master..sysobjects WHERE [name] = @functname AND [xtype] = N'X') " & _
                "EXEC master..sp_dropextendedproc @functname = @functname", 60, "", Nothing, _
                New SqlParameter() {SqlParameterOf("@functname", strMethod)})
        Next
    End Sub

    ''' <summary>
    ''' Unloads the extension from the SQL Server's memory, so its file can be replaced or removed.
    ''' </summary>
    Public Sub Free()
        Server.Query.ExecuteNonQuery("DBCC xp_sqlmanage(FREE)", 60, "", Nothing)
    End Sub

    ''' <summary>
    ''' The extension file in the server's Binn folder, as this machine reaches it: the path
    ''' itself on the same machine (as FileSize tells it), else through the admin share.
    ''' </summary>
    Private ReadOnly Property ServerExtensionFile() As String
        Get
            If Server.MachineName = Environment.MachineName Then
                Return Server.SQLBinnPathLocal & EXTENSION_FILE_NAME
            Else
                Return Server.SQLBinnPathRemote & EXTENSION_FILE_NAME
            End If
        End Get
    End Property

    ''' <summary>
    ''' Copies the extension shipped beside the program over the server's copy. Free it first.
    ''' </summary>
    Public Sub DeployExtension()
        File.Copy(LocalExtensionFile, ServerExtensionFile, True)
    End Sub

    ''' <summary>
    ''' Deletes the extension file from the server's Binn folder. Free it first.
    ''' </summary>
    Public Sub RemoveExtention()
        File.Delete(ServerExtensionFile)
    End Sub

#End Region

#Region "Files"

    Public Sub FileDelete(ByVal strFileName As String)
        Server.Query.ExecuteNonQuery("EXEC master..xp_sqlm_file_delete @filename", 60, "", Nothing, _
            New SqlParameter() {SqlParameterOf("@filename", strFileName)})
    End Sub

    ''' <summary>
    ''' A destination ending in "\" is a folder and keeps the file's name; any other is the new
    ''' full name.
    ''' </summary>
    Public Sub FileCopy(ByVal strFileName As String, ByVal strDestination As String)
        Server.Query.ExecuteNonQuery("EXEC master..xp_sqlm_file_copy @filename, @destination", 6000, "", Nothing, _
            New SqlParameter() {SqlParameterOf("@filename", strFileName), SqlParameterOf("@destination", strDestination)})
    End Sub

    ''' <summary>
    ''' The destination is read as FileCopy reads it.
    ''' </summary>
    Public Sub FileMove(ByVal strFileName As String, ByVal strDestination As String)
        Server.Query.ExecuteNonQuery("EXEC master..xp_sqlm_file_move @filename, @destination", 6000, "", Nothing, _
            New SqlParameter() {SqlParameterOf("@filename", strFileName), SqlParameterOf("@destination", strDestination)})
    End Sub

    ''' <summary>
    ''' Compresses the file in place and returns the new file's full name, whose extension
    ''' carries BACKUP_COMPRESSION_SUFFIX.
    ''' </summary>
    Public Function FileCompress(ByVal strFileName As String) As String
        Return IgnoreNullString(Server.Query.ExecuteScalar("EXEC master..xp_sqlm_file_compress @filename", 6000, False, "", False, Nothing, _
            New SqlParameter() {SqlParameterOf("@filename", strFileName)}), "")
    End Function

    ''' <summary>
    ''' Reverses FileCompress and returns the new file's full name.
    ''' </summary>
    Public Function FileDecompress(ByVal strFileName As String) As String
        Return IgnoreNullString(Server.Query.ExecuteScalar("EXEC master..xp_sqlm_file_decompress @filename", 6000, False, "", False, Nothing, _
            New SqlParameter() {SqlParameterOf("@filename", strFileName)}), "")
    End Function

    ''' <summary>
    ''' Size in bytes.
    ''' </summary>
    Public Function FileSize(ByVal strFileName As String) As Long
        Return IgnoreNullLong(Server.Query.ExecuteScalar("EXEC master..xp_sqlm_file_size @filename", 60, False, "", False, Nothing, _
            New SqlParameter() {SqlParameterOf("@filename", strFileName)}))
    End Function

    ''' <summary>
    ''' Creates the folder, with any missing parent, when it does not exist.
    ''' </summary>
    Public Sub VerifyDirectory(ByVal strPath As String)
        Server.Query.ExecuteNonQuery("EXEC master..xp_sqlm_verify_directory @path", 60, "", Nothing, _
            New SqlParameter() {SqlParameterOf("@path", strPath)})
    End Sub

#End Region

#Region "Machine"

    ''' <summary>
    ''' Processes of the server's machine, read when the property is read. Indexed by process id.
    ''' </summary>
    Public ReadOnly Property ProcessList() As ProcessItemCollection
        Get
            Return New ProcessItemCollection(Server)
        End Get
    End Property

    ''' <summary>
    ''' CPU use of one process, in percent.
    ''' </summary>
    Public Function CpuUsage(ByVal intProcessId As Integer) As Integer
        Return IgnoreNullInteger(Server.Query.ExecuteScalar("EXEC master..xp_sqlm_cpu_usage @process_id", 60, False, "", False, Nothing, _
            New SqlParameter() {SqlParameterOf("@process_id", intProcessId)}))
    End Function

    Public Function LogicalDrives() As LogicalDriveCollection
        Return New LogicalDriveCollection(Server, LogicalDriveCollection.SortOrderEnum.ASC)
    End Function

    Public Function LogicalDrivesSorted(ByVal enuSortOrder As LogicalDriveCollection.SortOrderEnum) As LogicalDriveCollection
        Return New LogicalDriveCollection(Server, enuSortOrder)
    End Function

    ''' <summary>
    ''' The MAC addresses of the server's machine ("00-1A-2B-3C-4D-5E"), the first at index 1;
    ''' Nothing when the machine reports none.
    ''' </summary>
    Public ReadOnly Property MacAddress() As Collection
        Get
            Dim colAddresses As New Collection
            For Each objRow As DataRow In Server.Query.ExecuteDataSelect("EXEC master..xp_sqlm_mac_address", 60, "", False, Nothing).Rows
                colAddresses.Add(IgnoreNullString(objRow("MacAddress"), ""))
            Next
            If colAddresses.Count = 0 Then Return Nothing
            Return colAddresses
        End Get
    End Property

#End Region

#Region "Encryption"

    ''' <summary>
    ''' Encrypts with the given key, as the server's own procedures decrypt it.
    ''' </summary>
    Public Function Encrypt(ByVal strData As String, ByVal strKey As String) As String
        Return IgnoreNullString(Server.Query.ExecuteScalar("EXEC master..xp_sqlm_encrypt @data, @key", 60, True, "", False, Nothing, _
            New SqlParameter() {SqlParameterOf("@data", strData), SqlParameterOf("@key", strKey)}), "")
    End Function

    Public Function Decrypt(ByVal strData As String, ByVal strKey As String) As String
        Return IgnoreNullString(Server.Query.ExecuteScalar("EXEC master..xp_sqlm_decrypt @data, @key", 60, True, "", False, Nothing, _
            New SqlParameter() {SqlParameterOf("@data", strData), SqlParameterOf("@key", strKey)}), "")
    End Function

    ''' <summary>
    ''' Encrypts with the extension's own key: backup encryption keys, TSM and login passwords
    ''' are passed to the server's procedures this way.
    ''' </summary>
    Public Function EncryptKey(ByVal strData As String) As String
        Return IgnoreNullString(Server.Query.ExecuteScalar("EXEC master..xp_sqlm_encrypt_key @data", 60, True, "", False, Nothing, _
            New SqlParameter() {SqlParameterOf("@data", strData)}), "")
    End Function

    Public Function DecryptKey(ByVal strData As String) As String
        Return IgnoreNullString(Server.Query.ExecuteScalar("EXEC master..xp_sqlm_decrypt_key @data", 60, True, "", False, Nothing, _
            New SqlParameter() {SqlParameterOf("@data", strData)}), "")
    End Function

#End Region

#Region "Mail and FTP"

    ''' <summary>
    ''' Sends a plain-text mail from the server's machine through the given SMTP server.
    ''' </summary>
    ''' <param name="intPriority">X-Priority: 1 highest, 3 normal, 5 lowest</param>
    ''' <param name="strSmtpServer">host, or host:port (port 25 otherwise)</param>
    ''' <param name="strUserName">left empty, the mail is sent without authentication</param>
    Public Function SendMail(ByVal strFromName As String, ByVal strFromAddress As String, ByVal strToAddress As String, ByVal strSubject As String, ByVal strBody As String, ByVal intPriority As Integer, _
                             ByVal strSmtpServer As String, ByVal strUserName As String, ByVal strPassword As String, Optional ByVal bolThrowExceptionOnFailure As Boolean = False) As Boolean
        Try
            Server.Query.ExecuteNonQuery("EXEC master..xp_sqlm_send_mail @from_name, @from_address, @to, @subject, @body, @priority, @smtp_server, @username, @password", 600, "", Nothing, _
                New SqlParameter() {SqlParameterOf("@from_name", strFromName), SqlParameterOf("@from_address", strFromAddress), SqlParameterOf("@to", strToAddress), _
                                    SqlParameterOf("@subject", strSubject), SqlParameterOf("@body", strBody), SqlParameterOf("@priority", intPriority), _
                                    SqlParameterOf("@smtp_server", strSmtpServer), SqlParameterOf("@username", strUserName), SqlParameterOf("@password", strPassword)})
            Return True
        Catch ex As Exception
            If bolThrowExceptionOnFailure Then Throw
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uploads a file of the server's machine to an FTP server. The user name and password come
    ''' encrypted by Encrypt with the FTP settings' key.
    ''' </summary>
    Public Sub SendFtp(ByVal strFtpServer As String, ByVal intPort As Integer, ByVal strEncryptedUserName As String, ByVal strEncryptedPassword As String, ByVal strFileName As String, ByVal strUploadFolder As String)
        Server.Query.ExecuteNonQuery("EXEC master..xp_sqlm_send_ftp @server, @port, @username, @password, @filename, @folder", 6000, "", Nothing, _
            New SqlParameter() {SqlParameterOf("@server", strFtpServer), SqlParameterOf("@port", intPort), SqlParameterOf("@username", strEncryptedUserName), _
                                SqlParameterOf("@password", strEncryptedPassword), SqlParameterOf("@filename", strFileName), SqlParameterOf("@folder", strUploadFolder)})
    End Sub

#End Region

End Class
