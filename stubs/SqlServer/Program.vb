' Stands in for Microsoft SQL Server: starts every instance named in the settings file, each on its
' own 127.0.0.1 port, and logs what it cannot run.
Module Program
    Private ReadOnly s_logLock As New Object
    Private s_logFile As String

    Sub Main(ByVal args As String())
        Dim strSettings = If(args.Length > 0, args(0), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlServer.settings"))
        Dim strBase = Path.GetDirectoryName(Path.GetFullPath(strSettings))
        Dim instances As New List(Of Instance)
        For Each strLine In File.ReadAllLines(strSettings)
            Dim f = strLine.Trim().Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If f.Length < 5 OrElse f(0).StartsWith("#") Then Continue For
            instances.Add(New Instance(f(0), CInt(f(1)), f(2), f(3), Path.Combine(strBase, f(4))))
        Next
        s_logFile = Path.Combine(strBase, "SqlServer.log")
        Agent.Register()
        XProcs.Register()
        Configure.Register()
        Extension.Register()
        Dbcc.Register()
        Backup.Register()
        For Each i In instances
            i.Start()
            Agent.StartScheduler(i)
            Console.WriteLine(i.Name & " 127.0.0.1," & i.Port & " login " & i.Login & " state " & i.Folder)
        Next
        Console.Out.Flush()
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub Log(ByVal objInstance As Instance, ByVal strText As String)
        SyncLock s_logLock
            File.AppendAllText(s_logFile, Now.ToString("yyyy-MM-dd HH:mm:ss ") & objInstance.Name & ": " & strText & Environment.NewLine)
        End SyncLock
    End Sub
End Module
