' Stands in for Microsoft SQL Server: server options (sp_configure, RECONFIGURE), xp_cmdshell run by
' /bin/sh, the instance's registry (xp_regread, xp_regwrite, xp_instance_reg*), its own services
' (xp_servicecontrol), xp_msver and xp_logevent. Options and registry are kept per instance in master.

Public Module Configure
    ''' <summary>The options the program sets: minimum, maximum, default, advanced (1).</summary>
    Private ReadOnly s_options As New Dictionary(Of String, Integer())(StringComparer.OrdinalIgnoreCase) From {
        {"Agent XPs", {0, 1, 1, 1}}, {"Ole Automation Procedures", {0, 1, 0, 1}}, {"show advanced options", {0, 1, 0, 0}}, {"xp_cmdshell", {0, 1, 0, 1}}}

    ''' <summary>The instance's own services and their state (ServiceControllerStatus) by instance.</summary>
    Friend ReadOnly Services As String() = {"MSSQLSERVER", "SQLSERVERAGENT"}
    Private ReadOnly s_states As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

    Public Sub Register()
        Builtins.Procedures("sp_configure") = AddressOf SpConfigure
        Builtins.Statements(GetType(ReconfigureStatement)) = AddressOf Reconfigure
        Builtins.Procedures("xp_cmdshell") = AddressOf CmdShell
        For Each strName In {"xp_regread", "xp_instance_regread"} : Builtins.Procedures(strName) = AddressOf RegRead : Next
        For Each strName In {"xp_regwrite", "xp_instance_regwrite"} : Builtins.Procedures(strName) = AddressOf RegWrite : Next
        Builtins.Procedures("xp_servicecontrol") = AddressOf ServiceControl
        Builtins.Procedures("xp_msver") = AddressOf MsVer
        ' the server's event log is the stand-in's log
        Builtins.Procedures("xp_logevent") = Function(s, a, f)
                                                 Program.Log(s.Instance, "event " & Text(a, "", 0) & " " & Text(a, "", 2) & ": " & Text(a, "", 1))
                                                 Return 0
                                             End Function
    End Sub

    Private Sub Reconfigure(ByVal s As Session, ByVal st As TSqlStatement, ByVal f As Frame)
        Setting(s, "xp_cmdshell", True)
        s.Run("UPDATE master.__config SET run_value = value")
    End Sub

    ''' <summary>An option's configured or running value.</summary>
    Friend Function Setting(ByVal s As Session, ByVal strName As String, ByVal bolRunning As Boolean) As Integer
        s.Attach("master")
        s.Run("CREATE TABLE IF NOT EXISTS master.__config (name nvarchar(35) COLLATE NOCASE PRIMARY KEY, value int, run_value int)")
        Dim v = s.Scalar("SELECT " & If(bolRunning, "run_value", "value") & " FROM master.__config WHERE name = @n", New Dictionary(Of String, Object) From {{"@n", strName}})
        Return If(IsDBNull(v), s_options(strName)(2), CInt(v))
    End Function

    ''' <summary>The instance's registry in master, filled on first use with what setup writes: its folders and services.</summary>
    Private Function Registry(ByVal s As Session) As String
        s.Attach("master")
        s.Run("CREATE TABLE IF NOT EXISTS master.__registry (rootkey COLLATE NOCASE, regkey COLLATE NOCASE, name COLLATE NOCASE, type, data, PRIMARY KEY (rootkey, regkey, name))")
        If CLng(s.Scalar("SELECT COUNT(*) FROM master.__registry")) = 0 Then
            For Each v In {({"Software\Microsoft\MSSQLServer\Setup", "SQLPath", s.Instance.Folder}), ({"Software\Microsoft\MSSQLServer\Setup", "SQLDataRoot", s.Instance.Folder}),
                           ({"Software\Microsoft\MSSQLServer\MSSQLServer", "BackupDirectory", Path.Combine(s.Instance.Folder, "Backup")}),
                           ({"SYSTEM\CurrentControlSet\Services\MSSQLSERVER", "ObjectName", "LocalSystem"}), ({"SYSTEM\CurrentControlSet\Services\MSSQLSERVER", "Start", "2"}),
                           ({"SYSTEM\CurrentControlSet\Services\SQLSERVERAGENT", "ObjectName", "LocalSystem"}), ({"SYSTEM\CurrentControlSet\Services\SQLSERVERAGENT", "Start", "2"})}
                s.Run("INSERT INTO master.__registry VALUES ('HKEY_LOCAL_MACHINE', @k, @n, @t, @d)", New Dictionary(Of String, Object) From {{"@k", v(0)}, {"@n", v(1)}, {"@t", If(v(1) = "Start", "REG_DWORD", "REG_SZ")}, {"@d", v(2)}})
            Next
        End If
        Return "master.__registry"
    End Function

    Private Function SpConfigure(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        Dim strName = Session.AsText(Arg(args, "@configname", 0)), value = Arg(args, "@configvalue", 1)
        Dim bolAdvanced = Setting(s, "show advanced options", True) = 1
        Dim names = s_options.Keys.Where(Function(k) (bolAdvanced OrElse s_options(k)(3) = 0) AndAlso (strName Is Nothing OrElse k.Equals(strName, StringComparison.OrdinalIgnoreCase))).OrderBy(Function(k) k, StringComparer.OrdinalIgnoreCase).ToList()
        If names.Count = 0 Then Throw New TSqlError(15123, 16, "The configuration option '" & strName & "' does not exist, or it may be an advanced option.")
        If IsDBNull(value) Then
            Emit(s, f, Result("name nvarchar(35), minimum int, maximum int, config_value int, run_value int", names.Select(Function(k) New Object() {k, s_options(k)(0), s_options(k)(1), Setting(s, k, False), Setting(s, k, True)}).ToList()))
            Return 0
        End If
        Dim strKey = names(0), intValue = CInt(value), intOld = Setting(s, strKey, False)
        If intValue < s_options(strKey)(0) OrElse intValue > s_options(strKey)(1) Then Throw New TSqlError(15129, 16, "'" & intValue & "' is not a valid value for configuration option '" & strKey & "'.")
        s.Run("INSERT OR REPLACE INTO master.__config VALUES (@n, @v, @r)", New Dictionary(Of String, Object) From {{"@n", strKey}, {"@v", intValue}, {"@r", Setting(s, strKey, True)}})
        s.Out.Message(15457, 0, "Configuration option '" & strKey & "' changed from " & intOld & " to " & intValue & ". Run the RECONFIGURE statement to install.", f.ProcName, 1)
        Return 0
    End Function

    ''' <summary>Runs the command with /bin/sh; each output line is a row, an empty one NULL, and a NULL row ends it.</summary>
    Private Function CmdShell(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        If Setting(s, "xp_cmdshell", True) = 0 Then Throw New TSqlError(15281, 16, "SQL Server blocked access to procedure 'sys.xp_cmdshell' of component 'xp_cmdshell' because this component is turned off as part of the security configuration for this server. " &
                                                                           "A system administrator can enable the use of 'xp_cmdshell' by using sp_configure.")
        Dim p = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("/bin/sh") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True})
        p.StandardInput.Write(Text(args, "@command_string", 0)) : p.StandardInput.Close()
        Dim errors = p.StandardError.ReadToEndAsync()
        Dim strOut = p.StandardOutput.ReadToEnd() & errors.Result
        p.WaitForExit()
        If Not Text(args, "", 1).Equals("no_output", StringComparison.OrdinalIgnoreCase) Then
            Dim lines = strOut.TrimEnd(ControlChars.Lf).Split(ControlChars.Lf).Where(Function(x) strOut <> "").Select(Function(x) New Object() {If(x = "", Nothing, x)}).ToList()
            lines.Add({Nothing})
            Emit(s, f, Result("output nvarchar(255)", lines))
        End If
        Return If(p.ExitCode = 0, 0, 1)
    End Function

    Private Function RegRead(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        Dim strName = Text(args, "@value_name", 2)
        Dim v = s.Scalar("SELECT data FROM " & Registry(s) & " WHERE rootkey = @r AND regkey = @k AND name = @n", New Dictionary(Of String, Object) From {
                         {"@r", Text(args, "@rootkey", 0)}, {"@k", Text(args, "@key", 1).Trim("\"c)}, {"@n", strName}})
        Dim output = args.FirstOrDefault(Function(x) x.IsOutput)
        If output IsNot Nothing Then
            output.Value = v
        ElseIf Not IsDBNull(v) Then
            Emit(s, f, Result("Value nvarchar, Data nvarchar", {New Object() {strName, v}}))
        End If
        Return 0
    End Function

    Private Function RegWrite(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        s.Run("INSERT OR REPLACE INTO " & Registry(s) & " VALUES (@r, @k, @n, @t, @d)", New Dictionary(Of String, Object) From {
              {"@r", Text(args, "@rootkey", 0)}, {"@k", Text(args, "@key", 1).Trim("\"c)}, {"@n", Text(args, "@value_name", 2)}, {"@t", Text(args, "@type", 3)}, {"@d", Arg(args, "@value", 4)}})
        Return 0
    End Function

    ''' <summary>A service's state (4 running, 1 stopped, 7 paused), or 0 for a service the instance has not.</summary>
    Friend Function ServiceState(ByVal objInstance As Instance, ByVal strService As String) As Integer
        If Not Services.Contains(strService, StringComparer.OrdinalIgnoreCase) Then Return 0
        Dim intState As Integer
        SyncLock s_states
            If Not s_states.TryGetValue(objInstance.Name & "|" & strService, intState) Then intState = 4
        End SyncLock
        Return intState
    End Function

    Private Function ServiceControl(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        Dim strAction = Text(args, "", 0).ToUpperInvariant(), strService = Text(args, "", 1)
        Dim intState = ServiceState(s.Instance, strService)
        If intState = 0 Then Throw New TSqlError(22003, 16, "OpenService() returned error 1060, 'The specified service does not exist as an installed service.'")
        Dim intNew = intState
        Select Case strAction
            Case "QUERYSTATE"
                Emit(s, f, Result("Current Service State nvarchar", {New Object() {Choose(intState, "Stopped.", "", "", "Running.", "", "", "Paused.")}}))
                Return 0
            Case "START" : If intState = 1 Then intNew = 4 Else Throw New TSqlError(22003, 16, "StartService() returned error 1056, 'An instance of the service is already running.'")
            Case "STOP" : If intState <> 1 Then intNew = 1 Else Throw New TSqlError(22003, 16, "ControlService() returned error 1062, 'The service has not been started.'")
            Case "PAUSE" : If intState = 4 Then intNew = 7 Else Throw New TSqlError(22003, 16, "ControlService() returned error 1062, 'The service has not been started.'")
            Case "CONTINUE" : If intState = 7 Then intNew = 4 Else Throw New TSqlError(22003, 16, "ControlService() returned error 1061, 'The service cannot accept control messages at this time.'")
            Case Else : Throw New TSqlError(22003, 16, "xp_servicecontrol: unknown action '" & strAction & "'.")
        End Select
        SyncLock s_states : s_states(s.Instance.Name & "|" & strService) = intNew : End SyncLock
        Return 0
    End Function

    Private Function MsVer(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        Dim strPlatform = If(Environment.Is64BitOperatingSystem, "NT x64", "NT INTEL X86")
        Dim rows = {New Object() {1, "ProductName", Nothing, "Microsoft SQL Server"}, New Object() {2, "ProductVersion", Functions.MicrosoftVersion, Functions.ProductVersion},
                    New Object() {4, "Platform", Nothing, strPlatform}, New Object() {16, "ProcessorCount", Environment.ProcessorCount, Environment.ProcessorCount.ToString()}}
        Dim strName = Text(args, "", 0)
        Emit(s, f, Result("Index int, Name nvarchar, Internal_Value int, Character_Value nvarchar", rows.Where(Function(r) strName = "" OrElse strName.Equals(CStr(r(1)), StringComparison.OrdinalIgnoreCase)).ToList()))
        Return 0
    End Function
End Module
