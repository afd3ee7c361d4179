' Stands in for Microsoft SQL Server: DBCC on the SQLite files (SHOWCONTIG from their pages,
' INDEXDEFRAG/DBREINDEX reindex, SHRINK* vacuum, CHECKDB checks integrity, SQLPERF reads the
' write-ahead logs), KILL, and the database procedures sp_helpdb, sp_spaceused, sp_updatestats,
' sp_attach_db, sp_attach_single_file_db, sp_detach_db, sp_changedbowner, sp_change_users_login,
' sp_dbcmptlevel.
Imports Mono.Data.Sqlite

Partial Public Class Session
    ''' <summary>The last batch the client sent, for DBCC INPUTBUFFER.</summary>
    Public InputBuffer As String = ""

    ''' <summary>db..sp_x runs in the context of db, as SQL Server runs its system procedures.</summary>
    Private Function CallBuiltin(ByVal builtin As Func(Of Session, List(Of ProcArgument), Frame, Integer), ByVal n As SchemaObjectName, ByVal args As List(Of ProcArgument), ByVal caller As Frame) As Integer
        If String.IsNullOrEmpty(n.DatabaseIdentifier?.Value) Then Return builtin(Me, args, caller)
        Dim strOld = Database
        Database = Attach(n.DatabaseIdentifier.Value)
        Try
            Return builtin(Me, args, caller)
        Finally
            Database = strOld
        End Try
    End Function
End Class

Public Module Dbcc
    Private Const Completed As String = "DBCC execution completed. If DBCC printed error messages, contact your system administrator."

    Public Sub Register()
        Builtins.Statements(GetType(DbccStatement)) = AddressOf RunDbcc
        Builtins.Statements(GetType(KillStatement)) = AddressOf Kill
        Builtins.Procedures("sp_helpdb") = AddressOf HelpDb
        Builtins.Procedures("sp_spaceused") = AddressOf SpaceUsed
        Builtins.Procedures("sp_updatestats") = Function(s, a, f)
                                                    s.Run("ANALYZE " & Session.Quote(s.Attach(s.Database)))
                                                    s.Out.Message(0, 0, "Statistics for all tables have been updated.", f.ProcName, 1)
                                                    Return 0
                                                End Function
        Builtins.Procedures("sp_attach_db") = Function(s, a, f) AttachDb(s, Text(a, "@dbname", 0), Text(a, "@filename1", 1))
        Builtins.Procedures("sp_attach_single_file_db") = Function(s, a, f) AttachDb(s, Text(a, "@dbname", 0), Text(a, "@physname", 1))
        Builtins.Procedures("sp_detach_db") = AddressOf DetachDb
        Builtins.Procedures("sp_changedbowner") = AddressOf ChangeOwner
        Builtins.Procedures("sp_dbcmptlevel") = AddressOf CompatibilityLevel
        ' the stand-in's databases have no users but dbo and guest: none to link to a login
        Builtins.Procedures("sp_change_users_login") = Function(s, a, f)
                                                           Throw New TSqlError(15291, 16, "Terminating this procedure. The User name '" & Text(a, "@UserNamePattern", 1) & "' is absent or invalid.")
                                                       End Function
    End Sub

    ''' <summary>A DBCC argument: a literal, a name or a variable.</summary>
    Private Function Lit(ByVal e As ScalarExpression, ByVal f As Frame) As String
        If TypeOf e Is VariableReference Then Return Session.AsText(f.Var(CType(e, VariableReference).Name).Value)
        If TypeOf e Is ColumnReferenceExpression Then Return CType(e, ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value
        Return CType(e, Literal).Value
    End Function

    ''' <summary>The parts of a name such as [db].[dbo].[table].</summary>
    Private Function Parts(ByVal strName As String) As String()
        Dim l As New List(Of String), sb As New StringBuilder, bolQuoted As Boolean
        For i = 0 To strName.Length - 1
            Dim ch = strName(i)
            If bolQuoted AndAlso ch = "]"c AndAlso i + 1 < strName.Length AndAlso strName(i + 1) = "]"c Then
                sb.Append(ch) : i += 1
            ElseIf ch = "["c OrElse ch = "]"c Then
                bolQuoted = ch = "["c
            ElseIf ch = "."c AndAlso Not bolQuoted Then
                l.Add(sb.ToString()) : sb.Clear()
            Else
                sb.Append(ch)
            End If
        Next
        l.Add(sb.ToString())
        Return l.ToArray()
    End Function

    Private Function Dict(ParamArray kv As Object()) As Dictionary(Of String, Object)
        Dim d As New Dictionary(Of String, Object)
        For i = 0 To kv.Length - 2 Step 2 : d(CStr(kv(i))) = kv(i + 1) : Next
        Return d
    End Function

    Private Sub RunDbcc(ByVal s As Session, ByVal st As TSqlStatement, ByVal f As Frame)
        Dim d = CType(st, DbccStatement)
        ' DBCC dll(FREE) unloads an extension DLL: the built-ins have nothing to unload
        If Not String.IsNullOrEmpty(d.DllName) Then Return
        Dim a = d.Literals.Select(Function(x) Lit(x.Value, f)).ToList()
        Dim bolNamesDatabase = a.Count > 0 AndAlso (d.Command = DbccCommand.CheckDB OrElse d.Command = DbccCommand.ShrinkDatabase)
        Dim strDb = Session.Quote(s.Attach(If(bolNamesDatabase, a(0), s.Database)))
        Dim bolMessages = True
        Select Case d.Command
            Case DbccCommand.FreeProcCache   ' procedures are parsed at each call: no plans are kept
            Case DbccCommand.SqlPerf : Emit(s, f, LogSpace(s)) : bolMessages = False
            Case DbccCommand.ShowContig
                Emit(s, f, ShowContig(s, strDb, If(a.Count > 0, Parts(a(0)).Last(), Nothing), If(a.Count > 1, CInt(a(1)), 0), d.Options.Any(Function(o) o.OptionKind = DbccOptionKind.AllIndexes)))
                bolMessages = False
            Case DbccCommand.IndexDefrag
                Dim strIndex = If(a.Count > 2 AndAlso s.Scalar("SELECT name FROM " & Session.Quote(s.Attach(a(0))) & ".sqlite_master WHERE type = 'index' AND name = @n", Dict("@n", a(2))) IsNot DBNull.Value, a(2), Parts(a(1)).Last())
                s.Run("REINDEX " & Session.Quote(s.Attach(a(0))) & "." & Session.Quote(strIndex))
            Case DbccCommand.DBReindex
                Dim p = Parts(a(0))
                Dim strIn = Session.Quote(s.Attach(If(p.Length > 2, p(0), s.Database)))
                s.Run("REINDEX " & strIn & "." & Session.Quote(p.Last()))
                If s.TranCount = 0 Then s.Run("VACUUM " & strIn)
            Case DbccCommand.CheckDB
                Dim problems = s.Query("PRAGMA " & strDb & ".integrity_check").Rows.Select(Function(r) Session.AsText(r(0))).Where(Function(x) x <> "ok").ToList()
                If problems.Count > 0 Then Throw New TSqlError(8939, 16, "Table error: " & String.Join("; ", problems))
                If Not d.Options.Any(Function(o) o.OptionKind = DbccOptionKind.NoInfoMessages) Then s.Out.Message(8989, 0, "CHECKDB found 0 allocation errors and 0 consistency errors in database '" & s.Instance.DatabaseName(If(bolNamesDatabase, a(0), s.Database)) & "'.", f.ProcName, st.StartLine)
            Case DbccCommand.ShrinkDatabase : s.Run("VACUUM " & strDb)
            Case DbccCommand.ShrinkFile
                ' file 2, the log, is the write-ahead log
                If a(0) = "2" OrElse a(0).EndsWith("_log", StringComparison.OrdinalIgnoreCase) Then s.Query("PRAGMA " & strDb & ".wal_checkpoint(TRUNCATE)") Else s.Run("VACUUM " & strDb)
            Case DbccCommand.CheckPrimaryFile : Emit(s, f, CheckPrimaryFile(s, LocalPath(a(0)), CInt(a(1)))) : bolMessages = False
            Case DbccCommand.InputBuffer
                Dim target As Session = Nothing
                SyncLock s.Instance.Sessions : s.Instance.Sessions.TryGetValue(CInt(a(0)), target) : End SyncLock
                If target Is Nothing Then Throw New TSqlError(2560, 16, "Parameter 1 is incorrect for this DBCC statement.")
                Emit(s, f, Result("EventType nvarchar(30), Parameters int, EventInfo nvarchar(4000)", {New Object() {"Language Event", 0, target.InputBuffer}}))
            Case Else : s.Unsupported("DBCC " & d.Command.ToString().ToUpperInvariant())
        End Select
        If bolMessages AndAlso Not d.Options.Any(Function(o) o.OptionKind = DbccOptionKind.NoInfoMessages) Then s.Out.Message(2528, 0, Completed, f.ProcName, st.StartLine)
    End Sub

    ''' <summary>Each database's write-ahead log: its size and the part its frames fill.</summary>
    Private Function LogSpace(ByVal s As Session) As ResultTable
        Dim rows As New List(Of Object())
        For Each strName In s.Instance.DatabaseNames()
            Dim strFile = s.Instance.DatabaseFile(strName), dblUsed As Double
            Dim lngSize = If(File.Exists(strFile & "-wal"), New FileInfo(strFile & "-wal").Length, 0)
            If lngSize > 0 AndAlso File.Exists(strFile & "-shm") Then
                ' the WAL index header: page size at byte 14, frames in use at byte 16
                Dim header(19) As Byte
                Using st As New FileStream(strFile & "-shm", FileMode.Open, FileAccess.Read, FileShare.ReadWrite) : st.Read(header, 0, 20) : End Using
                Dim intPage = BitConverter.ToUInt16(header, 14)
                dblUsed = Math.Min(100, BitConverter.ToUInt32(header, 16) * (If(intPage = 1, 65536, intPage) + 24) * 100.0 / lngSize)
            End If
            rows.Add({strName, lngSize / 1048576.0, dblUsed, 0})
        Next
        Return Result("Database Name nvarchar(128), Log Size (MB) float, Log Space Used (%) float, Status int", rows)
    End Function

    ''' <summary>The tables of the database, or one (index id 0 or 1: the table, 2 on: its indexes), with
    ''' their indexes for ALL_INDEXES: each b-tree's leaf pages in the order a scan reads them.</summary>
    Private Function ShowContig(ByVal s As Session, ByVal strDb As String, ByVal strTable As String, ByVal intIndex As Integer, ByVal bolAllIndexes As Boolean) As ResultTable
        Dim tables = s.Query("SELECT name FROM " & strDb & ".sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite\_%' ESCAPE '\' AND name NOT LIKE '\_\_%' ESCAPE '\' AND (@n IS NULL OR name = @n) ORDER BY name", Dict("@n", strTable)).Rows.Select(Function(r) CStr(r(0))).ToList()
        If tables.Count = 0 AndAlso strTable IsNot Nothing Then Throw New TSqlError(2501, 16, "Cannot find a table or object with the name '" & strTable & "'. Check the system catalog.")
        Dim rows As New List(Of Object())
        For Each t In tables
            Dim indexes = s.Query("PRAGMA " & strDb & ".index_list(" & Session.Quote(t) & ")").Rows.Select(Function(r) CStr(r(1))).ToList()
            Dim lngRows = CLng(s.Scalar("SELECT COUNT(*) FROM " & strDb & "." & Session.Quote(t)))
            For i = 1 To indexes.Count + 1
                If Not bolAllIndexes AndAlso i <> If(strTable Is Nothing, 1, Math.Max(intIndex, 1)) Then Continue For
                Dim strName = If(i = 1, t, indexes(i - 2))
                Dim p = s.Query("SELECT pageno, ncell, payload, unused, pgsize FROM dbstat(@d) WHERE name = @n AND pagetype = 'leaf' ORDER BY path", Dict("@d", strDb.Trim(""""c), "@n", strName)).Rows.Select(Function(r) r.Select(Function(x) CLng(x)).ToArray()).ToList()
                Dim filled = p.Where(Function(x) x(1) > 0).ToList()
                Dim extents = p.Select(Function(x) x(0) \ 8).Where(Function(x, j) j = 0 OrElse x <> p(j - 1)(0) \ 8).ToList()
                Dim intBest = CInt(Math.Ceiling(p.Count / 8.0))
                rows.Add({t, Catalog.ObjectId(t), strName, i, 0, p.Count, lngRows,
                          If(filled.Count = 0, 0, filled.Min(Function(x) x(2) \ x(1))), If(filled.Count = 0, 0, filled.Max(Function(x) x(2) \ x(1))), If(filled.Count = 0, 0.0, filled.Sum(Function(x) x(2)) / filled.Sum(Function(x) x(1))), 0,
                          extents.Distinct().Count(), Math.Max(0, extents.Count - 1), If(p.Count = 0, 0.0, p.Average(Function(x) x(3))), If(p.Count = 0, 0.0, 100.0 - 100.0 * p.Sum(Function(x) x(3)) / p.Sum(Function(x) x(4))),
                          If(extents.Count = 0, 100.0, 100.0 * intBest / extents.Count), intBest, extents.Count,
                          If(p.Count = 0, 0.0, 100.0 * Enumerable.Range(1, Math.Max(0, p.Count - 1)).Count(Function(j) p(j)(0) <> p(j - 1)(0) + 1) / p.Count),
                          If(extents.Count = 0, 0.0, 100.0 * Enumerable.Range(1, Math.Max(0, extents.Count - 1)).Count(Function(j) extents(j) < extents(j - 1)) / extents.Count)})
            Next
        Next
        Return Result("ObjectName nvarchar, ObjectId int, IndexName nvarchar, IndexId int, Level int, Pages int, Rows bigint, MinimumRecordSize int, MaximumRecordSize int, AverageRecordSize float, ForwardedRecords int, " &
                      "Extents int, ExtentSwitches int, AverageFreeBytes float, AveragePageDensity float, ScanDensity float, BestCount int, ActualCount int, LogicalFragmentation float, ExtentFragmentation float", rows)
    End Function

    ''' <summary>Option 0: whether the file is a database's primary file; 2: its properties.</summary>
    Private Function CheckPrimaryFile(ByVal s As Session, ByVal strFile As String, ByVal intOption As Integer) As ResultTable
        If Not File.Exists(strFile) Then Throw New TSqlError(5120, 16, "Unable to open the physical file """ & strFile & """. Operating system error 2: ""2(The system cannot find the file specified.)"".")
        Dim header(15) As Byte
        Using st = File.OpenRead(strFile) : st.Read(header, 0, 16) : End Using
        Dim bolPrimary = Encoding.ASCII.GetString(header) = "SQLite format 3" & ChrW(0)
        If intOption = 0 Then Return Result("IsMDF int", {New Object() {If(bolPrimary, 1, 0)}})
        If intOption <> 2 Then s.Unsupported("DBCC CHECKPRIMARYFILE option " & intOption)
        If Not bolPrimary Then Throw New TSqlError(5172, 16, "The header for file '" & strFile & "' is not a valid database file header.")
        Dim rows As New List(Of Object())
        Dim strName = s.Instance.DatabaseNames().FirstOrDefault(Function(n) Path.GetFullPath(s.Instance.DatabaseFile(n)) = Path.GetFullPath(strFile))
        If strName IsNot Nothing Then rows.Add({"Database name", strName})
        rows.Add({"Database version", "611"})
        rows.Add({"Collation", "SQL_Latin1_General_CP1_CI_AS"})
        Return Result("property nvarchar(128), value nvarchar", rows)
    End Function

    ''' <summary>Ends another session: its running batch stops and its connection closes.</summary>
    Private Sub Kill(ByVal s As Session, ByVal st As TSqlStatement, ByVal f As Frame)
        Dim intSpid = CInt(Lit(CType(st, KillStatement).Parameter, f))
        If intSpid = s.Spid Then Throw New TSqlError(6104, 16, "Cannot use KILL to kill your own process.")
        Dim target As Session = Nothing
        SyncLock s.Instance.Sessions : s.Instance.Sessions.TryGetValue(intSpid, target) : End SyncLock
        If target Is Nothing Then Throw New TSqlError(6106, 16, "Process ID " & intSpid & " is not an active process ID.")
        target.Terminate()
    End Sub

    Private Function DatabaseSize(ByVal s As Session, ByVal strName As String) As Long
        Dim strFile = s.Instance.DatabaseFile(strName)
        Return {strFile, strFile & "-wal"}.Where(Function(x) File.Exists(x)).Sum(Function(x) New FileInfo(x).Length)
    End Function

    Private Function HelpDb(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        Dim strName = Text(args, "@dbname", 0)
        If strName <> "" AndAlso Not s.Instance.HasDatabase(strName) Then Throw New TSqlError(15010, 16, "The database '" & strName & "' does not exist. Supply a valid database name. To see available databases, use sys.databases.")
        Dim rows As New List(Of Object())
        s.Attach("master")
        For Each db In s.Query("SELECT name, dbid, crdate, cmptlevel FROM master.sysdatabases WHERE @n = '' OR name = @n ORDER BY dbid", Dict("@n", strName)).Rows
            Dim n = CStr(db(0)), p = Function(x As String) Session.AsText(s.Instance.DatabaseProperty(n, x))
            rows.Add({n, (DatabaseSize(s, n) / 1048576.0).ToString("0.00", Globalization.CultureInfo.InvariantCulture).PadLeft(10) & " MB", If(p("Owner"), s.Instance.Login), db(1),
                      Session.AsDate(db(2)).ToString("MMM d yyyy", Globalization.CultureInfo.InvariantCulture),
                      "Status=" & p("Status") & ", Updateability=" & p("Updateability") & ", UserAccess=" & p("UserAccess") & ", Recovery=" & p("Recovery") & ", Version=611, Collation=" & p("Collation"), db(3)})
        Next
        Emit(s, f, Result("name nvarchar(128), db_size nvarchar(13), owner nvarchar(128), dbid smallint, created nvarchar(11), status nvarchar(600), compatibility_level tinyint", rows))
        Return 0
    End Function

    ''' <summary>The current database, or one table: pages from dbstat, in KB as SQL Server prints them.</summary>
    Private Function SpaceUsed(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        Dim strDb = s.Attach(s.Database), q = Session.Quote(strDb), strTable = Text(args, "@objname", 0)
        If strTable <> "" Then strTable = Parts(strTable).Last()
        If strTable <> "" AndAlso s.Scalar("SELECT name FROM " & q & ".sqlite_master WHERE type = 'table' AND name = @t", Dict("@t", strTable)) Is DBNull.Value Then
            Throw New TSqlError(15009, 16, "The object '" & strTable & "' does not exist in database '" & strDb & "' or is invalid for this operation.")
        End If
        Dim u = s.Query("SELECT IFNULL(SUM(pgsize), 0), IFNULL(SUM(CASE WHEN name IN (SELECT name FROM " & q & ".sqlite_master WHERE type = 'index') THEN pgsize - unused END), 0), IFNULL(SUM(unused), 0) FROM dbstat(@d)" &
                        If(strTable = "", "", " WHERE name IN (SELECT name FROM " & q & ".sqlite_master WHERE tbl_name = @t)"), Dict("@d", strDb, "@t", strTable)).Rows(0).Select(Function(x) CLng(x) \ 1024).ToArray()
        Dim kb = {u(0) & " KB", u(0) - u(1) - u(2) & " KB", u(1) & " KB", u(2) & " KB"}
        If strTable <> "" Then
            Emit(s, f, Result("name nvarchar(128), rows nvarchar(20), reserved nvarchar(18), data nvarchar(18), index_size nvarchar(18), unused nvarchar(18)",
                              {New Object() {strTable, Session.AsText(s.Scalar("SELECT COUNT(*) FROM " & q & "." & Session.Quote(strTable))), kb(0), kb(1), kb(2), kb(3)}}))
            Return 0
        End If
        Dim mb = Function(x As Double) (x / 1048576.0).ToString("0.00", Globalization.CultureInfo.InvariantCulture) & " MB"
        Dim lngFree = CLng(s.Scalar("PRAGMA " & q & ".freelist_count")) * CLng(s.Scalar("PRAGMA " & q & ".page_size"))
        Emit(s, f, Result("database_name nvarchar(128), database_size nvarchar(18), unallocated space nvarchar(18)", {New Object() {strDb, mb(DatabaseSize(s, strDb)), mb(lngFree)}}))
        Emit(s, f, Result("reserved nvarchar(18), data nvarchar(18), index_size nvarchar(18), unused nvarchar(18)", {CType(kb, Object())}))
        Return 0
    End Function

    ''' <summary>A database file left by sp_detach_db (or any stand-in database file) joins the instance under the name given.</summary>
    Private Function AttachDb(ByVal s As Session, ByVal strName As String, ByVal strFile As String) As Integer
        strFile = Path.GetFullPath(LocalPath(strFile))
        If s.Instance.HasDatabase(strName) Then Throw New TSqlError(1801, 16, "Database '" & strName & "' already exists. Choose a different database name.")
        If CheckPrimaryFile(s, strFile, 0).Rows(0)(0).Equals(0) Then Throw New TSqlError(5172, 16, "The header for file '" & strFile & "' is not a valid database file header.")
        s.Instance.CreateDatabase(strName)
        Dim strNew = s.Instance.DatabaseFile(strName)
        Using c = s.Instance.Open() : Instance.Exec(c, "UPDATE sysdatabases SET filename = @p0 WHERE name = @p1", Instance.WindowsPath(strFile), strName) : End Using
        SqliteConnection.ClearAllPools()
        For Each x In {strNew, strNew & "-wal", strNew & "-shm"}.Where(Function(y) File.Exists(y)) : File.Delete(x) : Next
        Return 0
    End Function

    ''' <summary>The database leaves the instance; its file stays.</summary>
    Private Function DetachDb(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        Dim strName = s.Instance.DatabaseName(Text(args, "@dbname", 0))
        If strName Is Nothing Then Throw New TSqlError(15010, 16, "The database '" & Text(args, "@dbname", 0) & "' does not exist. Supply a valid database name. To see available databases, use sys.databases.")
        If {"master", "model", "msdb", "tempdb"}.Contains(strName.ToLowerInvariant()) Then Throw New TSqlError(7940, 16, "System databases master, model, msdb, and tempdb cannot be detached.")
        SyncLock s.Instance.Sessions
            If s.Instance.Sessions.Values.Any(Function(x) x IsNot s AndAlso String.Equals(x.Database, strName, StringComparison.OrdinalIgnoreCase)) Then Throw New TSqlError(3703, 16, "Cannot detach the database '" & strName & "' because it is currently in use.")
        End SyncLock
        s.Detach(strName)
        s.Instance.DetachDatabase(strName)
        Return 0
    End Function

    ''' <summary>Sets a database's compatibility level (60 to 90), or tells it.</summary>
    Private Function CompatibilityLevel(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        Dim strName = s.Instance.DatabaseName(Text(args, "@dbname", 0)), value = Arg(args, "@new_cmptlevel", 1)
        If strName Is Nothing Then Throw New TSqlError(15010, 16, "The database '" & Text(args, "@dbname", 0) & "' does not exist. Supply a valid database name. To see available databases, use sys.databases.")
        If IsDBNull(value) Then
            s.Attach("master")
            s.Out.Message(15054, 0, "The current compatibility level is " & Session.AsText(s.Scalar("SELECT cmptlevel FROM master.sysdatabases WHERE name = @n", Dict("@n", strName))) & ".", f.ProcName, 1)
        ElseIf Not {60, 65, 70, 80, 90}.Contains(CInt(value)) Then
            Throw New TSqlError(15416, 16, "Valid values of the database compatibility level are 60, 65, 70, 80, or 90.")
        Else
            Using c = s.Instance.Open() : Instance.Exec(c, "UPDATE sysdatabases SET cmptlevel = @p0 WHERE name = @p1", CInt(value), strName) : End Using
        End If
        Return 0
    End Function

    Private Function ChangeOwner(ByVal s As Session, ByVal args As List(Of ProcArgument), ByVal f As Frame) As Integer
        Dim strLogin = Text(args, "@loginame", 0)
        If Not strLogin.Equals(s.Instance.Login, StringComparison.OrdinalIgnoreCase) Then Throw New TSqlError(15007, 16, "'" & strLogin & "' is not a valid login or you do not have permission.")
        s.Instance.SetDatabaseProperty(s.Database, "Owner", s.Instance.Login)
        Return 0
    End Function
End Module
