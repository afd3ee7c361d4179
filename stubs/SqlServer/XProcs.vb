' Stands in for Microsoft SQL Server: its file system extended procedures (xp_fileexist, xp_subdirs,
' xp_dirtree, xp_fixeddrives) on this machine's files, and the helpers the other built-ins share.
' The program sends Windows paths: C:\ is this machine's root file system and \ is read as /.

Public Module XProcs
    Public Sub Register()
        Builtins.Procedures("xp_fileexist") = AddressOf FileExist
        Builtins.Procedures("xp_subdirs") = Function(s, a, f) DirTree(s, a, f, True)
        Builtins.Procedures("xp_dirtree") = Function(s, a, f) DirTree(s, a, f, False)
        Builtins.Procedures("xp_fixeddrives") = AddressOf FixedDrives
    End Sub

    ''' <summary>An argument by name, else by position; DBNull when not given.</summary>
    Friend Function Arg(ByVal args As List(Of ProcArgument), ByVal strName As String, ByVal intPosition As Integer) As Object
        Dim a = args.FirstOrDefault(Function(x) String.Equals(x.Name, strName, StringComparison.OrdinalIgnoreCase))
        If a Is Nothing AndAlso intPosition < args.Count AndAlso String.IsNullOrEmpty(args(intPosition).Name) Then a = args(intPosition)
        Return If(a?.Value, DBNull.Value)
    End Function

    Friend Function Text(ByVal args As List(Of ProcArgument), ByVal strName As String, ByVal intPosition As Integer) As String
        Return If(Session.AsText(Arg(args, strName, intPosition)), "")
    End Function

    ''' <summary>A result set: columns as "name type, ..." with T-SQL type names, then its rows.</summary>
    Friend Function Result(ByVal strColumns As String, ByVal rows As IEnumerable(Of Object())) As ResultTable
        Dim rs As New ResultTable
        For Each strColumn In strColumns.Split(","c).Select(Function(x) x.Trim())
            Dim i = strColumn.LastIndexOf(" "c)
            Dim c = Session.TypeColumn(strColumn.Substring(i + 1))
            c.Name = strColumn.Substring(0, i)
            rs.Columns.Add(c)
        Next
        rs.Rows.AddRange(rows)
        Return rs
    End Function

    ''' <summary>Sends a result set and its DONE, as a SELECT does.</summary>
    Friend Sub Emit(ByVal s As Session, ByVal f As Frame, ByVal rs As ResultTable)
        s.Out.Rows(rs)
        s.Out.Done(rs.Rows.Count, Not s.NoCount, f.InProc, False)
    End Sub

    ''' <summary>A path the program sends, as this machine reads it.</summary>
    Friend Function LocalPath(ByVal strPath As String) As String
        If Path.DirectorySeparatorChar = "\"c Then Return strPath
        strPath = strPath.Replace("\"c, "/"c)
        If strPath.Length >= 2 AndAlso strPath(1) = ":"c AndAlso Char.ToUpperInvariant(strPath(0)) = "C"c Then strPath = "/" & strPath.Substring(2).TrimStart("/"c)
        Return strPath
    End Function

    Private Function FileExist(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        Dim strPath = LocalPath(Text(args, "@filename", 0))
        Dim strParent = Path.GetDirectoryName(strPath.TrimEnd("/"c))
        Dim row As Object() = {If(File.Exists(strPath), 1, 0), If(Directory.Exists(strPath), 1, 0), If(strParent IsNot Nothing AndAlso Directory.Exists(strParent), 1, 0)}
        Dim output = args.Skip(1).FirstOrDefault(Function(x) x.IsOutput)
        If output IsNot Nothing Then
            output.Value = row(0)
        Else
            Emit(s, f, Result("File Exists int, File is a Directory int, Parent Directory Exists int", {row}))
        End If
        Return 0
    End Function

    ''' <summary>xp_subdirs: the first-level folders. xp_dirtree path, depth (0 = all), file flag.</summary>
    Private Function DirTree(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame, ByVal bolSubdirs As Boolean) As Integer
        Dim strPath = LocalPath(Text(args, "@dir", 0))
        If Not Directory.Exists(strPath) Then Throw New TSqlError(22006, 16, If(bolSubdirs, "xp_subdirs", "xp_dirtree") & " could not access '" & Text(args, "@dir", 0) & "': FindFirstFile() returned error 3, 'The system cannot find the path specified.'")
        Dim intDepth = If(bolSubdirs, 1, CInt(If(Session.AsText(Arg(args, "@depth", 1)), "0")))
        Dim bolFiles = Not bolSubdirs AndAlso Session.IsTrue(Arg(args, "@file", 2))
        Dim rows As New List(Of Object())
        Dim walk As Action(Of String, Integer) =
            Sub(strDir, intLevel)
                For Each d In Directory.GetDirectories(strDir).OrderBy(Function(x) x, StringComparer.OrdinalIgnoreCase)
                    rows.Add(If(bolSubdirs, {Path.GetFileName(d)}, If(bolFiles, {Path.GetFileName(d), intLevel, 0}, {Path.GetFileName(d), intLevel})))
                    If intDepth = 0 OrElse intLevel < intDepth Then walk(d, intLevel + 1)
                Next
                If bolFiles Then rows.AddRange(Directory.GetFiles(strDir).OrderBy(Function(x) x, StringComparer.OrdinalIgnoreCase).Select(Function(x) New Object() {Path.GetFileName(x), intLevel, 1}))
            End Sub
        walk(strPath, 1)
        Emit(s, f, Result(If(bolSubdirs, "subdirectory nvarchar", "subdirectory nvarchar, depth int" & If(bolFiles, ", file int", "")), rows))
        Return 0
    End Function

    ''' <summary>The one drive, C: this machine's root file system.</summary>
    Friend Function RootDrive() As DriveInfo
        Return New DriveInfo(Path.GetPathRoot(Path.GetTempPath()))
    End Function

    Private Function FixedDrives(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        Emit(s, f, Result("drive nvarchar(1), MB free int", {New Object() {"C", RootDrive().AvailableFreeSpace \ 1048576}}))
        Return 0
    End Function
End Module
