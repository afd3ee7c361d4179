' Stands in for Microsoft SQL Server: the catalogue tables the program reads (sysobjects,
' syscolumns, sysindexes, sysfiles, sysfilegroups, sysusers, sysprocesses, syslogins, syslockinfo,
' INFORMATION_SCHEMA.TABLES), each filled from the instance's real state when a statement reads it.

Public Module Catalog
    Private Const Text As String = " nvarchar(128) COLLATE NOCASE"
    Private ReadOnly s_columns As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"sysobjects", "name" & Text & ", id int, xtype nchar(2) COLLATE NOCASE, uid smallint, parent_obj int, crdate datetime, type nchar(2) COLLATE NOCASE, userstat int, sysstat int, category int, status int"},
        {"syscolumns", "name" & Text & ", id int, xtype tinyint, xusertype smallint, length smallint, colid smallint, colorder smallint, status tinyint, type tinyint, usertype smallint, prec smallint, scale int, iscomputed int, isnullable int, collation" & Text},
        {"sysindexes", "id int, status int, indid smallint, name" & Text & ", rows int, rowcnt bigint, dpages int, reserved int, used int, keycnt smallint, groupid smallint"},
        {"sysfiles", "fileid smallint, groupid smallint, size int, maxsize int, growth int, status int, perf int, name" & Text & ", filename nvarchar(260) COLLATE NOCASE"},
        {"sysfilegroups", "groupid smallint, allocpolicy smallint, status int, groupname" & Text},
        {"sysusers", "uid smallint, status smallint, name" & Text & ", createdate datetime, updatedate datetime, gid smallint, hasdbaccess int, islogin int, isntname int, isntgroup int, isntuser int, issqluser int, isaliased int, issqlrole int, isapprole int"},
        {"fn_helpcollations", "name" & Text & ", description nvarchar(1000)"},
        {"syslogins", "status smallint, createdate datetime, updatedate datetime, accdate datetime, name" & Text & ", dbname" & Text & ", password" & Text & ", language" & Text & ", denylogin int, hasaccess int, isntname int, isntgroup int, isntuser int, sysadmin int, securityadmin int, serveradmin int, setupadmin int, processadmin int, diskadmin int, dbcreator int, bulkadmin int, loginname" & Text},
        {"sysprocesses", "spid smallint, kpid smallint, blocked smallint, waittime bigint, lastwaittype nchar(32), waitresource nchar(256), dbid smallint, uid smallint, cpu int, physical_io bigint, memusage int, login_time datetime, last_batch datetime, ecid smallint, open_tran smallint, status nchar(30), hostname nchar(128), program_name nchar(128), hostprocess nchar(10), cmd nchar(16), nt_domain nchar(128), nt_username nchar(128), net_address nchar(12), net_library nchar(12), loginame" & Text},
        {"syslockinfo", "rsc_text nchar(32), rsc_dbid smallint, rsc_indid smallint, rsc_objid int, rsc_type tinyint, rsc_flag tinyint, req_mode tinyint, req_status tinyint, req_refcnt smallint, req_lifetime int, req_spid int, req_ecid int, req_ownertype smallint, req_transactionID bigint"},
        {"TABLES", "TABLE_CATALOG" & Text & ", TABLE_SCHEMA" & Text & ", TABLE_NAME" & Text & ", TABLE_TYPE varchar(10)"}}

    ''' <summary>A stable object id from the name, as OBJECT_ID and the catalogue give it.</summary>
    Public Function ObjectId(ByVal strName As String) As Long
        Dim h As UInteger = 2166136261UI
        For Each ch In strName.ToLowerInvariant()
            h = CUInt((CULng(h Xor AscW(ch)) * 16777619UL) And &HFFFFFFFFUL)
        Next
        Return 1000 + (h And &H3FFFFFFFUI)
    End Function

    ''' <summary>OBJECT_ID: the id of a table, view or procedure that exists, else NULL.</summary>
    Public Function ObjectIdOf(ByVal s As Session, ByVal strName As String) As Object
        Dim parts = strName.Split("."c).Select(Function(x) x.Trim("["c, "]"c)).ToArray()
        Dim strBase = parts.Last()
        Dim p As New Dictionary(Of String, Object) From {{"@n", If(strBase.StartsWith("#"), s.TempTable(strBase), strBase)}}
        If strBase.StartsWith("#") Then
            Return If(CLng(s.Scalar("SELECT COUNT(*) FROM temp.sqlite_master WHERE name = @n", p)) > 0, CObj(ObjectId(strBase)), DBNull.Value)
        End If
        Dim strDb = Session.Quote(s.Attach(If(parts.Length > 2 AndAlso parts(0) <> "", parts(0), s.Database)))
        Dim n = CLng(s.Scalar("SELECT (SELECT COUNT(*) FROM " & strDb & ".sqlite_master WHERE name = @n COLLATE NOCASE AND type IN ('table', 'view')) + (SELECT COUNT(*) FROM " & strDb & ".__procs WHERE name = @n)", p))
        Return If(n > 0, CObj(ObjectId(strBase)), DBNull.Value)
    End Function

    Private Function XType(ByVal strType As String) As Integer
        Dim t = strType.ToLowerInvariant().Split("("c)(0)
        Dim names = {"image", "text", "uniqueidentifier", "tinyint", "smallint", "int", "smalldatetime", "real", "money", "datetime", "float", "ntext", "bit", "decimal", "numeric", "bigint", "varbinary", "varchar", "binary", "char", "nvarchar", "nchar", "integer"}
        Dim ids = {34, 35, 36, 48, 52, 56, 58, 59, 60, 61, 62, 99, 104, 106, 108, 127, 165, 167, 173, 175, 231, 239, 56}
        Dim i = Array.IndexOf(names, t)
        Return If(i < 0, 231, ids(i))
    End Function

    ''' <summary>Fills the catalogue table of a database as a temp table and returns its name.</summary>
    Public Function Snapshot(ByVal s As Session, ByVal strDb As String, ByVal strName As String) As String
        If {"sysprocesses", "syslogins", "syslockinfo"}.Contains(strName.ToLowerInvariant()) Then strDb = "master"
        Dim strDbName = s.Attach(strDb), q = Session.Quote(strDbName)
        Dim strTable = "temp." & Session.Quote("sys:" & strDbName & ":" & strName.ToLowerInvariant())
        ' the tables that follow only the schema and the procedures are built again only when those change
        Dim strKey As String = Nothing
        If {"sysobjects", "syscolumns", "tables", "sysusers", "sysfilegroups", "fn_helpcollations"}.Contains(strName.ToLowerInvariant()) Then
            strKey = Session.AsText(s.Scalar("PRAGMA " & q & ".schema_version")) & ":" & Session.AsText(s.Scalar("SELECT COUNT(*) || ':' || IFNULL(MAX(rowid), 0) FROM " & q & ".__procs"))
            ' master's sysobjects also lists the registered extended procedures
            If strDbName.Equals("master", StringComparison.OrdinalIgnoreCase) AndAlso CLng(s.Scalar("SELECT COUNT(*) FROM master.sqlite_master WHERE name = '__xprocs'")) > 0 Then
                strKey &= ":" & Session.AsText(s.Scalar("SELECT COUNT(*) || ':' || IFNULL(MAX(rowid), 0) FROM master.__xprocs"))
            End If
            Dim strHave As String = Nothing
            If s.Snapshots.TryGetValue(strTable, strHave) AndAlso strHave = strKey Then Return strTable
        End If
        Dim rows As New List(Of Object())
        Dim tables = s.Query("SELECT name, type FROM " & q & ".sqlite_master WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite_%' AND name NOT LIKE '\_\_%' ESCAPE '\' ORDER BY name").Rows
        Dim strFile = s.Instance.DatabaseFile(strDbName)
        Select Case strName.ToLowerInvariant()
            Case "sysobjects"
                For Each t In tables
                    Dim strX = If(CStr(t(1)) = "table", "U", "V")
                    rows.Add({t(0), ObjectId(CStr(t(0))), strX, 1, 0, Nothing, strX, 0, 0, 0, 0})
                Next
                For Each p In s.Query("SELECT name, id, crdate FROM " & q & ".__procs").Rows
                    rows.Add({p(0), p(1), "P", 1, 0, p(2), "P", 0, 0, 0, 0})
                Next
                rows.AddRange(Extension.SysObjects(s, strDbName))
            Case "syscolumns"
                For Each t In tables
                    For Each c In s.Query("PRAGMA " & q & ".table_info(" & Session.Quote(CStr(t(0))) & ")").Rows
                        Dim strType = CStr(c(2)), intLen = 0
                        Dim strArg = strType.Split("("c).Skip(1).FirstOrDefault()?.TrimEnd(")"c)
                        Dim intX = XType(strType)
                        Dim intPrec As Integer = If(strArg IsNot Nothing AndAlso IsNumeric(strArg), CInt(strArg), If(strArg IsNot Nothing, -1, Choose(Array.IndexOf({48, 52, 56, 127, 104, 61, 62}, intX) + 2, 0, 3, 5, 10, 19, 1, 23, 53)))
                        Select Case intX
                            Case 231, 239 : intLen = If(intPrec < 0, -1, intPrec * 2)
                            Case 167, 175, 165, 173 : intLen = intPrec
                            Case 48 : intLen = 1
                            Case 52 : intLen = 2
                            Case 56, 59, 58 : intLen = 4
                            Case 104 : intLen = 1
                            Case 36 : intLen = 16
                            Case Else : intLen = 8
                        End Select
                        Dim bolIdentity = strType = "INTEGER" AndAlso CLng(c(5)) = 1
                        rows.Add({c(1), ObjectId(CStr(t(0))), intX, intX, intLen, CLng(c(0)) + 1, CLng(c(0)) + 1, If(bolIdentity, &H80, If(CLng(c(3)) = 0, 8, 0)), intX, 0, intPrec, 0, 0, If(CLng(c(3)) = 0 AndAlso Not bolIdentity, 1, 0),
                                 If(intX = 231 OrElse intX = 239 OrElse intX = 167 OrElse intX = 175, "SQL_Latin1_General_CP1_CI_AS", Nothing)})
                    Next
                Next
            Case "sysindexes"
                For Each t In tables.Where(Function(x) CStr(x(1)) = "table")
                    Dim strT = Session.Quote(CStr(t(0))), intId = ObjectId(CStr(t(0)))
                    Dim lngRows = CLng(s.Scalar("SELECT COUNT(*) FROM " & q & "." & strT))
                    rows.Add({intId, 0, 0, t(0), lngRows, lngRows, 0, 0, 0, 0, 1})
                    Dim intInd = 2
                    For Each ix In s.Query("PRAGMA " & q & ".index_list(" & strT & ")").Rows
                        rows.Add({intId, If(CLng(ix(2)) = 1, 2, 0), intInd, ix(1), lngRows, lngRows, 0, 0, 0, 1, 1})
                        intInd += 1
                    Next
                Next
            Case "sysfiles"
                Dim lngSize = If(File.Exists(strFile), New FileInfo(strFile).Length, 0)
                Dim lngLog = If(File.Exists(strFile & "-wal"), New FileInfo(strFile & "-wal").Length, 0)
                rows.Add({1, 1, (lngSize + 8191) \ 8192, -1, 10, 1048578, 0, strDbName, Instance.WindowsPath(strFile)})
                rows.Add({2, 0, (lngLog + 8191) \ 8192, -1, 10, 1048642, 0, strDbName & "_log", Instance.WindowsPath(strFile & "-wal")})
            Case "sysfilegroups"
                rows.Add({1, 0, 16, "PRIMARY"})
            Case "sysusers"
                rows.Add({0, 0, "public", Nothing, Nothing, 0, 0, 0, 0, 0, 0, 0, 0, 1, 0})
                rows.Add({1, 2, "dbo", Nothing, Nothing, 0, 1, 1, 0, 0, 0, 1, 0, 0, 0})
                rows.Add({2, 0, "guest", Nothing, Nothing, 0, 0, 0, 0, 0, 0, 1, 0, 0, 0})
            Case "syslogins"
                rows.Add({9, s.Instance.StartTime, s.Instance.StartTime, s.Instance.StartTime, s.Instance.Login, "master", Nothing, "us_english", 0, 1, 0, 0, 0, 1, 1, 1, 1, 1, 1, 1, 1, s.Instance.Login})
            Case "sysprocesses", "syslockinfo"
                Dim sessions As List(Of Session)
                SyncLock s.Instance.Sessions : sessions = s.Instance.Sessions.Values.ToList() : End SyncLock
                For Each x In sessions
                    ' a session waiting for a lock is blocked by the one whose transaction holds it
                    Dim w = x.WaitingFor, dtmWait = x.WaitStart
                    Dim blocker = If(dtmWait Is Nothing, Nothing, If(sessions.FirstOrDefault(Function(y) y IsNot x AndAlso y.InTransaction AndAlso w IsNot Nothing AndAlso y.Written.Contains(w(0) & "|" & w(1))),
                                                                   sessions.FirstOrDefault(Function(y) y IsNot x AndAlso y.InTransaction)))
                    If strName.ToLowerInvariant() = "sysprocesses" Then
                        rows.Add({x.Spid, 0, If(blocker Is Nothing, 0, blocker.Spid), If(dtmWait Is Nothing, 0L, CLng((Now - dtmWait.Value).TotalMilliseconds)), If(blocker Is Nothing, "", "LCK_M_X"), "",
                                  s.DatabaseId(x.Database), 1, 0, 0, 0, x.LoginTime, x.LastBatch, 0, x.TranCount, If(blocker IsNot Nothing, "suspended", If(x Is s, "runnable", "sleeping")),
                                  x.HostName, x.AppName, "", If(x Is s, "SELECT", x.CurrentCommand), "", "", "", "TCP/IP", x.Login})
                    Else
                        ' each session holds a shared lock on the database it uses, an exclusive one on each table its
                        ' transaction wrote, and waits for the table it is about to write
                        rows.Add({"", s.DatabaseId(x.Database), 0, 0, 2, 0, 3, 1, 1, 0, x.Spid, 0, 4, 0})
                        For Each strLocked In x.Written.ToList()
                            Dim p = strLocked.Split("|"c)
                            rows.Add({"", s.DatabaseId(p(0)), 0, ObjectId(p(1)), 5, 0, 5, 1, 1, 0, x.Spid, 0, 1, 0})
                        Next
                        If blocker IsNot Nothing AndAlso w IsNot Nothing Then rows.Add({"", s.DatabaseId(w(0)), 0, ObjectId(w(1)), 5, 0, 5, 3, 1, 0, x.Spid, 0, 1, 0})
                    End If
                Next
            Case "fn_helpcollations"
                ' the one collation the stand-in has: text compares without case
                rows.Add({"SQL_Latin1_General_CP1_CI_AS", "Latin1-General, case-insensitive, accent-sensitive"})
            Case "tables"
                For Each t In tables
                    rows.Add({strDbName, "dbo", t(0), If(CStr(t(1)) = "table", "BASE TABLE", "VIEW")})
                Next
        End Select
        s.Run("DROP TABLE IF EXISTS " & strTable)
        s.Run("CREATE TABLE " & strTable & " (" & s_columns(strName) & ")")
        s.InsertRows(strTable, rows)
        If strKey IsNot Nothing Then s.Snapshots(strTable) = strKey
        Return strTable
    End Function
End Module

Partial Public Class Session
    Public Function DatabaseId(ByVal strName As String) As Object
        Using c = Instance.Open()
            Return If(Instance.Scalar(c, "SELECT dbid FROM sysdatabases WHERE name = @p0", strName), DBNull.Value)
        End Using
    End Function

    Public Function DatabaseNameById(ByVal lngId As Long) As Object
        Using c = Instance.Open()
            Return If(Instance.Scalar(c, "SELECT name FROM sysdatabases WHERE dbid = @p0", lngId), DBNull.Value)
        End Using
    End Function
End Class
