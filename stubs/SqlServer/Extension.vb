' Stands in for Microsoft SQL Server hosting the product's server extension (xp_sqlmanage.dll): its
' master..xp_sqlm_* procedures are built-ins doing the work on this machine (files, drives,
' processes, memory, MAC address, encryption, mail, FTP), and sp_addextendedproc /
' sp_dropextendedproc register them (master..sysobjects, xtype X). TSM has no peer: refused.
Imports System.IO.Compression
Imports System.Security.Cryptography

Public Module Extension
    ''' <summary>002's FtpEncryptionKey (SQLManageModulePro): the FTP user and password arrive encrypted with it.</summary>
    Private Const FtpKey As String = "<ftp-encryption-key>"
    ''' <summary>The stand-in extension's own key, for xp_sqlm_encrypt_key / xp_sqlm_decrypt_key.</summary>
    Private Const OwnKey As String = "xp_sqlmanage stand-in"

    Public Sub Register()
        Builtins.Procedures("sp_addextendedproc") = AddressOf AddExtendedProc
        Builtins.Procedures("sp_dropextendedproc") = AddressOf DropExtendedProc
        Dim procs As New Dictionary(Of String, Func(Of Session, List(Of ProcArgument), Object)) From {
            {"version", Function(s, a) "2, 0, 4, 4"},
            {"file_version", Function(s, a) If(FileVersion(a), "")},
            {"cpu_usage", Function(s, a) CpuUsage(CInt(Arg(a, "@process_id", 0)))},
            {"file_delete", Function(s, a) Done(Sub() File.Delete(Local(a, 0)))},
            {"file_copy", Function(s, a) Done(Sub() File.Copy(Local(a, 0), Destination(a), True))},
            {"file_move", Function(s, a) Done(Sub() MoveFile(Local(a, 0), Destination(a)))},
            {"file_compress", Function(s, a) Compress(a, True)},
            {"file_decompress", Function(s, a) Compress(a, False)},
            {"file_size", Function(s, a) New FileInfo(Local(a, 0)).Length},
            {"verify_directory", Function(s, a) Done(Sub() Directory.CreateDirectory(Local(a, 0)))},
            {"encrypt", Function(s, a) Crypt(Text(a, "@data", 0), Text(a, "@key", 1), True)},
            {"decrypt", Function(s, a) Crypt(Text(a, "@data", 0), Text(a, "@key", 1), False)},
            {"encrypt_key", Function(s, a) Crypt(Text(a, "@data", 0), OwnKey, True)},
            {"decrypt_key", Function(s, a) Crypt(Text(a, "@data", 0), OwnKey, False)},
            {"send_mail", Function(s, a) Done(Sub() SendMail(a))},
            {"send_ftp", Function(s, a) Done(Sub() SendFtp(a))},
            {"tsm_connect", Function(s, a) Refuse()},
            {"tsm_enum_mgmntclasses", Function(s, a) Refuse()}}
        Dim columns As New Dictionary(Of String, String) From {{"version", "Version"}, {"file_version", "FileVersion"}, {"cpu_usage", "CpuUsage"}, {"file_compress", "FileName"},
                                                               {"file_decompress", "FileName"}, {"file_size", "FileSize"}, {"encrypt", "Data"}, {"decrypt", "Data"}, {"encrypt_key", "Data"}, {"decrypt_key", "Data"}}
        For Each kv In procs
            Dim p = kv
            Builtins.Procedures("xp_sqlm_" & p.Key) = Function(s, a, f)
                                                         Dim v = Run(Function() p.Value(s, a))
                                                         If columns.ContainsKey(p.Key) Then Emit(s, f, Result(columns(p.Key) & If(TypeOf v Is String, " nvarchar", " bigint"), {New Object() {v}}))
                                                         Return 0
                                                     End Function
        Next
        Dim tables As New Dictionary(Of String, Func(Of ResultTable)) From {{"processlist", AddressOf ProcessList}, {"memory_status", AddressOf MemoryStatus},
                                                                            {"list_logical_drives", AddressOf LogicalDrives}, {"mac_address", AddressOf MacAddresses}}
        For Each kv In tables
            Dim p = kv
            Builtins.Procedures("xp_sqlm_" & p.Key) = Function(s, a, f)
                                                         Emit(s, f, Run(p.Value))
                                                         Return 0
                                                     End Function
        Next
        Builtins.Procedures("xp_sqlm_enum_services") = Function(s, a, f)
                                                           Emit(s, f, Result("ServiceName nvarchar(128), DisplayName nvarchar(512), CurrentState int", {
                                                                New Object() {"MSSQLSERVER", "SQL Server (MSSQLSERVER)", ServiceState(s.Instance, "MSSQLSERVER")},
                                                                New Object() {"SQLSERVERAGENT", "SQL Server Agent (MSSQLSERVER)", ServiceState(s.Instance, "SQLSERVERAGENT")}}))
                                                           Return 0
                                                       End Function
    End Sub

    ''' <summary>What the extension cannot do comes back as an error of the procedure.</summary>
    Private Function Run(Of T)(ByVal work As Func(Of T)) As T
        Try
            Return work()
        Catch ex As Exception When Not TypeOf ex Is TSqlError
            Throw New TSqlError(50000, 16, ex.Message)
        End Try
    End Function

    Private Function Done(ByVal work As Action) As Object
        work()
        Return Nothing
    End Function

    Private Function Refuse() As Object
        Throw New TSqlError(50000, 16, "TSM is not available: the stand-in has no TSM server.")
    End Function

    Private Function Local(ByVal args As List(Of ProcArgument), ByVal intPosition As Integer) As String
        Return LocalPath(Text(args, "", intPosition))
    End Function

    ''' <summary>A destination ending in \ is a folder and the file keeps its name.</summary>
    Private Function Destination(ByVal args As List(Of ProcArgument)) As String
        Dim strTo = Local(args, 1)
        Return If(strTo.EndsWith("/") OrElse strTo.EndsWith("\"), Path.Combine(strTo, Path.GetFileName(Local(args, 0))), strTo)
    End Function

    Private Sub MoveFile(ByVal strFrom As String, ByVal strTo As String)
        If File.Exists(strTo) Then File.Delete(strTo)
        File.Move(strFrom, strTo)
    End Sub

    Private Function FileVersion(ByVal args As List(Of ProcArgument)) As String
        Dim strFile = Local(args, 0)
        If Not File.Exists(strFile) Then Throw New FileNotFoundException("Could not find file '" & strFile & "'.")
        Return Diagnostics.FileVersionInfo.GetVersionInfo(strFile).FileVersion
    End Function

    ''' <summary>GZip: db.bak becomes db.bakc and back; the original goes. Returns the new name as the caller wrote it.</summary>
    Private Function Compress(ByVal args As List(Of ProcArgument), ByVal bolCompress As Boolean) As String
        Dim strName = Text(args, "", 0)
        If Not bolCompress AndAlso Not strName.EndsWith("c") Then Throw New TSqlError(50000, 16, "'" & strName & "' is not a compressed file.")
        Dim strNew = If(bolCompress, strName & "c", strName.Substring(0, strName.Length - 1))
        Using src = File.OpenRead(LocalPath(strName)), dst = File.Create(LocalPath(strNew))
            If bolCompress Then
                Using z As New GZipStream(dst, CompressionMode.Compress) : src.CopyTo(z) : End Using
            Else
                Using z As New GZipStream(src, CompressionMode.Decompress) : z.CopyTo(dst) : End Using
            End If
        End Using
        File.Delete(LocalPath(strName))
        Return strNew
    End Function

    ''' <summary>AES with a key and IV taken from the key text; Base64 text. Blank stays blank.</summary>
    Friend Function Crypt(ByVal strData As String, ByVal strKey As String, ByVal bolEncrypt As Boolean) As String
        If strData = "" Then Return ""
        Using aes = Security.Cryptography.Aes.Create(), sha = SHA256.Create()
            Dim hash = sha.ComputeHash(Encoding.UTF8.GetBytes(strKey))
            aes.Key = hash
            aes.IV = hash.Take(16).ToArray()
            If bolEncrypt Then
                Dim data = Encoding.UTF8.GetBytes(strData)
                Return Convert.ToBase64String(aes.CreateEncryptor().TransformFinalBlock(data, 0, data.Length))
            End If
            Dim enc = Convert.FromBase64String(strData)
            Return Encoding.UTF8.GetString(aes.CreateDecryptor().TransformFinalBlock(enc, 0, enc.Length))
        End Using
    End Function

    Private Function CpuUsage(ByVal intProcessId As Integer) As Object
        Using p = Diagnostics.Process.GetProcessById(intProcessId)
            Dim used = p.TotalProcessorTime, started = Now
            Threading.Thread.Sleep(250)
            p.Refresh()
            Return CLng(Math.Min(100, (p.TotalProcessorTime - used).TotalMilliseconds * 100 / (Now - started).TotalMilliseconds / Environment.ProcessorCount))
        End Using
    End Function

    Private Function ProcessList() As ResultTable
        Dim rows As New List(Of Object())
        For Each p In Diagnostics.Process.GetProcesses().OrderBy(Function(x) x.Id)
            Try
                Dim strPath = ""
                Try
                    strPath = p.MainModule.FileName
                Catch ex As Exception
                End Try
                rows.Add({p.Id, If(strPath = "", p.ProcessName, Path.GetFileName(strPath)), strPath, p.WorkingSet64})
            Catch ex As InvalidOperationException   ' it ended meanwhile
            End Try
        Next
        Return Result("ProcessID int, FileName nvarchar, FullPath nvarchar, MemoryUsage bigint", rows)
    End Function

    ''' <summary>/proc/meminfo in bytes; the page file is memory plus swap.</summary>
    Private Function MemoryStatus() As ResultTable
        Dim info = File.ReadAllLines("/proc/meminfo").Select(Function(x) x.Split(":"c)).ToDictionary(Function(x) x(0), Function(x) CLng(Val(x(1))) * 1024)
        Dim lngTotal = info("MemTotal"), lngFree = info("MemAvailable")
        Return Result("TotalPhysicalMemory bigint, AvailablePhysicalMemory bigint, MemoryUsage bigint, TotalPageFile bigint, AvailablePageFile bigint, TotalVirtualMemory bigint, AvailableVirtualMemory bigint",
                      {New Object() {lngTotal, lngFree, (lngTotal - lngFree) * 100 \ lngTotal, lngTotal + info("SwapTotal"), lngFree + info("SwapFree"), info("VmallocTotal"), info("VmallocTotal") - info("VmallocUsed")}})
    End Function

    Private Function LogicalDrives() As ResultTable
        Dim d = RootDrive()
        Return Result("VolumeName nvarchar, TotalBytes bigint, FreeBytes bigint", {New Object() {"C:\", d.TotalSize, d.AvailableFreeSpace}})
    End Function

    Private Function MacAddresses() As ResultTable
        Dim rows = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces().Select(Function(n) n.GetPhysicalAddress().GetAddressBytes()).
            Where(Function(b) b.Length = 6 AndAlso b.Any(Function(x) x <> 0)).Select(Function(b) New Object() {BitConverter.ToString(b)}).ToList()
        Return Result("MacAddress nvarchar(17)", rows)
    End Function

    ''' <summary>@smtp_server is host or host:port; no @username, no AUTH.</summary>
    Private Sub SendMail(ByVal a As List(Of ProcArgument))
        Dim server = Text(a, "@smtp_server", 6).Split(":"c)
        Using m As New Net.Mail.MailMessage(New Net.Mail.MailAddress(Text(a, "@from_address", 1), Text(a, "@from_name", 0)), New Net.Mail.MailAddress(Text(a, "@to", 2))) With {.Subject = Text(a, "@subject", 3), .Body = Text(a, "@body", 4)},
              c As New Net.Mail.SmtpClient(server(0), If(server.Length > 1, CInt(server(1)), 25))
            m.Headers.Add("X-Priority", CStr(If(Session.AsText(Arg(a, "@priority", 5)), "3")))
            If Text(a, "@username", 7) <> "" Then c.Credentials = New Net.NetworkCredential(Text(a, "@username", 7), Text(a, "@password", 8))
            c.Send(m)
        End Using
    End Sub

    Private Sub SendFtp(ByVal a As List(Of ProcArgument))
        Dim strFile = Local(a, 4), strFolder = Text(a, "@folder", 5).Replace("\"c, "/"c).Trim("/"c)
        Dim r = CType(Net.WebRequest.Create("ftp://" & Text(a, "@server", 0) & ":" & CInt(Arg(a, "@port", 1)) & "/" & If(strFolder = "", "", strFolder & "/") & Path.GetFileName(strFile)), Net.FtpWebRequest)
        r.Method = Net.WebRequestMethods.Ftp.UploadFile
        r.Credentials = New Net.NetworkCredential(Crypt(Text(a, "@username", 2), FtpKey, False), Crypt(Text(a, "@password", 3), FtpKey, False))
        Using st = r.GetRequestStream(), src = File.OpenRead(strFile)
            src.CopyTo(st)
        End Using
        r.GetResponse().Close()
    End Sub

    Private Function AddExtendedProc(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        Dim strName = Text(args, "@functname", 0)
        s.Attach("master")
        s.Run("CREATE TABLE IF NOT EXISTS master.__xprocs (name nvarchar(128) COLLATE NOCASE PRIMARY KEY, dll nvarchar(260), crdate datetime)")
        If CLng(s.Scalar("SELECT COUNT(*) FROM master.__xprocs WHERE name = @n", New Dictionary(Of String, Object) From {{"@n", strName}})) > 0 Then Throw New TSqlError(2714, 16, "There is already an object named '" & strName & "' in the database.")
        s.Run("INSERT INTO master.__xprocs VALUES (@n, @d, @t)", New Dictionary(Of String, Object) From {{"@n", strName}, {"@d", Text(args, "@dllname", 1)}, {"@t", Now}})
        Return 0
    End Function

    Private Function DropExtendedProc(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        Dim strName = Text(args, "@functname", 0)
        s.Attach("master")
        If SysObjects(s, "master").Count = 0 OrElse s.Run("DELETE FROM master.__xprocs WHERE name = @n", New Dictionary(Of String, Object) From {{"@n", strName}}) = 0 Then
            Throw New TSqlError(3701, 11, "Cannot drop the procedure '" & strName & "', because it does not exist or you do not have permission.")
        End If
        Return 0
    End Function

    ''' <summary>The registered extended procedures as master..sysobjects rows (xtype X).</summary>
    Public Function SysObjects(ByVal s As Session, ByVal strDb As String) As List(Of Object())
        If Not strDb.Equals("master", StringComparison.OrdinalIgnoreCase) OrElse CLng(s.Scalar("SELECT COUNT(*) FROM master.sqlite_master WHERE name = '__xprocs'")) = 0 Then Return New List(Of Object())
        Return s.Query("SELECT name, crdate FROM master.__xprocs").Rows.Select(Function(r) New Object() {r(0), Catalog.ObjectId(CStr(r(0))), "X", 1, 0, r(1), "X", 0, 0, 0, 0}).ToList()
    End Function
End Module
