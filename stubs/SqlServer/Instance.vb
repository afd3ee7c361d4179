' Stands in for Microsoft SQL Server: one server instance, its port, login and state folder. Each
' database is one SQLite file there; master.sysdatabases and master.dboptions list them.
Imports System.Net
Imports System.Net.Sockets
Imports Mono.Data.Sqlite

Public Class Instance
    Public ReadOnly Name As String, Port As Integer, Login As String, Password As String, Folder As String
    Public ReadOnly StartTime As DateTime = Now
    Public ReadOnly Sessions As New Dictionary(Of Integer, Session)
    Private m_spid As Integer = 50

    Public Sub New(ByVal strName As String, ByVal intPort As Integer, ByVal strLogin As String, ByVal strPassword As String, ByVal strFolder As String)
        Name = strName : Port = intPort : Login = strLogin : Password = strPassword : Folder = Path.GetFullPath(strFolder)
    End Sub

    Public Sub Start()
        Directory.CreateDirectory(Folder)
        Using c = Open()
            Exec(c, "CREATE TABLE IF NOT EXISTS sysdatabases (name nvarchar(128) COLLATE NOCASE PRIMARY KEY, dbid int, sid varbinary(85), mode smallint, status int, status2 int, crdate datetime, reserved datetime, category int, cmptlevel tinyint, filename nvarchar(260), version smallint)")
            Exec(c, "CREATE TABLE IF NOT EXISTS dboptions (dbname nvarchar(128) COLLATE NOCASE, prop nvarchar(128) COLLATE NOCASE, value, PRIMARY KEY (dbname, prop))")
        End Using
        ' tempdb starts empty with each start, as it does on the real server
        If HasDatabase("tempdb") Then DropDatabase("tempdb")
        For Each strDb In New String() {"master", "tempdb", "model", "msdb"}
            If HasDatabase(strDb) Then Continue For
            CreateDatabase(strDb)
            If strDb = "msdb" Then RunScript(strDb, "msdb.sql")
        Next
        Dim l As New TcpListener(IPAddress.Loopback, Port)
        l.Start()
        Dim t As New Threading.Thread(Sub()
                                          Do
                                              Dim c = l.AcceptTcpClient()
                                              Dim s As New TdsSession(Me, c)
                                              Dim th As New Threading.Thread(AddressOf s.Run) With {.IsBackground = True}
                                              th.Start()
                                          Loop
                                      End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>Runs one of the stand-in's own T-SQL scripts in a database; errors go to the log.</summary>
    Public Sub RunScript(ByVal strDb As String, ByVal strResource As String)
        Dim log As New MessageLog
        Using st = GetType(Instance).Assembly.GetManifestResourceStream(strResource), r As New StreamReader(st), s As New Session(Me, NextSpid(), Login, strDb, Name, "stand-in")
            s.Out = log
            s.RunBatch(r.ReadToEnd())
        End Using
        If log.Failed Then Program.Log(Me, strResource & ": " & log.Text.ToString())
    End Sub

    Public Function NextSpid() As Integer
        Return Threading.Interlocked.Increment(m_spid)
    End Function

    ''' <summary>A connection to master alone, for the instance's own bookkeeping.</summary>
    Public Function Open() As SqliteConnection
        ' in WAL: in the provider's default (DELETE) a COMMIT waits for a statement reading sysdatabases whose
        ' DATABASEPROPERTYEX opens master again, which waits for the COMMIT, and every other read of master waits with them
        Dim c As New SqliteConnection("Data Source=" & Path.Combine(Folder, "master.sqlite") & ";Default Timeout=30;Journal Mode=WAL")
        c.Open()
        Return c
    End Function

    ''' <summary>A command whose values are @p0, @p1, ...</summary>
    Private Shared Function Command(ByVal c As SqliteConnection, ByVal strSql As String, ByVal values As Object()) As SqliteCommand
        Dim cmd = c.CreateCommand()
        cmd.CommandText = strSql
        For i = 0 To values.Length - 1 : cmd.Parameters.AddWithValue("@p" & i, values(i)) : Next
        Return cmd
    End Function

    Public Shared Function Exec(ByVal c As SqliteConnection, ByVal strSql As String, ParamArray values As Object()) As Integer
        Using cmd = Command(c, strSql, values)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Shared Function Scalar(ByVal c As SqliteConnection, ByVal strSql As String, ParamArray values As Object()) As Object
        Using cmd = Command(c, strSql, values)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>A file of this machine as the program reads paths: C: and backslashes (XProcs.LocalPath reads it back).</summary>
    Public Shared Function WindowsPath(ByVal strPath As String) As String
        If Path.DirectorySeparatorChar = "\"c OrElse strPath Is Nothing Then Return strPath
        Return "C:" & strPath.Replace("/"c, "\"c)
    End Function

    ''' <summary>The file of a database, or Nothing when the instance has no such database.</summary>
    Public Function DatabaseFile(ByVal strName As String) As String
        Using c = Open()
            Dim v = Scalar(c, "SELECT filename FROM sysdatabases WHERE name = @p0", strName)
            Return If(v Is Nothing OrElse IsDBNull(v), Nothing, XProcs.LocalPath(CStr(v)))
        End Using
    End Function

    Public Function HasDatabase(ByVal strName As String) As Boolean
        Return DatabaseFile(strName) IsNot Nothing
    End Function

    Public Function DatabaseNames() As List(Of String)
        Using c = Open(), cmd = c.CreateCommand()
            cmd.CommandText = "SELECT name FROM sysdatabases ORDER BY dbid"
            Dim l As New List(Of String)
            Using r = cmd.ExecuteReader()
                While r.Read() : l.Add(r.GetString(0)) : End While
            End Using
            Return l
        End Using
    End Function

    ''' <summary>The database's proper name as listed, or Nothing.</summary>
    Public Function DatabaseName(ByVal strName As String) As String
        Using c = Open()
            Dim v = Scalar(c, "SELECT name FROM sysdatabases WHERE name = @p0", strName)
            Return If(v Is Nothing OrElse IsDBNull(v), Nothing, CStr(v))
        End Using
    End Function

    Public Sub CreateDatabase(ByVal strName As String, Optional ByVal strRestoredFile As String = Nothing)
        Using c = Open()
            Dim intId = If(strName.ToLowerInvariant() = "tempdb", 2, CInt(Scalar(c, "SELECT IFNULL(MAX(dbid), 0) + 1 FROM sysdatabases"))) ' tempdb keeps dbid 2 when it is made again at a start
            Dim strFile = If(strRestoredFile, If(strName.ToLowerInvariant() = "master", Path.Combine(Folder, "master.sqlite"), Path.Combine(Folder, "db" & intId & "_" & Guid.NewGuid().ToString("N").Substring(0, 8) & ".sqlite")))
            Exec(c, "INSERT INTO sysdatabases (name, dbid, mode, status, status2, crdate, category, cmptlevel, filename, version) VALUES (@p0, @p1, 0, 16, 1090519040, @p2, 0, 90, @p3, 611)", strName, intId, Session.AsText(Now), WindowsPath(strFile))
            For Each kv In {({"Status", "ONLINE"}), ({"Updateability", "READ_WRITE"}), ({"UserAccess", "MULTI_USER"}), ({"Recovery", If(strName.ToLowerInvariant() = "tempdb", "SIMPLE", "FULL")}),
                            ({"Collation", "SQL_Latin1_General_CP1_CI_AS"}), ({"IsAutoCreateStatistics", "1"}), ({"IsAutoUpdateStatistics", "1"})}
                Exec(c, "INSERT OR REPLACE INTO dboptions VALUES (@p0, @p1, @p2)", strName, kv(0), kv(1))
            Next
            Using f As New SqliteConnection("Data Source=" & strFile & ";Journal Mode=WAL")
                f.Open()
                Exec(f, "CREATE TABLE IF NOT EXISTS __procs (name nvarchar(128) COLLATE NOCASE PRIMARY KEY, id int, crdate datetime, body ntext)")
            End Using
        End Using
    End Sub

    ''' <summary>A restored database: its data in a new file, under the name given.</summary>
    Public Sub RestoreDatabase(ByVal strName As String, ByVal data As Byte(), Optional ByVal strMoveTo As String = Nothing)
        Dim strOld = DatabaseFile(strName)
        ' a new file each time, so that sessions holding the old one open it again
        Dim strFile = If(strMoveTo IsNot Nothing AndAlso strMoveTo <> strOld, strMoveTo, Path.Combine(Folder, "db" & Guid.NewGuid().ToString("N").Substring(0, 12) & ".sqlite"))
        For Each strSuffix In {"-wal", "-shm"}
            If File.Exists(strFile & strSuffix) Then File.Delete(strFile & strSuffix)
        Next
        File.WriteAllBytes(strFile, data)
        Using f As New SqliteConnection("Data Source=" & strFile)
            f.Open()
            Scalar(f, "PRAGMA journal_mode = WAL")
        End Using
        If strOld Is Nothing Then
            CreateDatabase(strName, strFile)
        Else
            Using c = Open()
                Exec(c, "UPDATE sysdatabases SET filename = @p1 WHERE name = @p0", strName, WindowsPath(strFile))
            End Using
            For Each strSuffix In {"", "-wal", "-shm"}
                If File.Exists(strOld & strSuffix) Then File.Delete(strOld & strSuffix)
            Next
        End If
    End Sub

    Public Sub DropDatabase(ByVal strName As String)
        Dim strFile = DatabaseFile(strName)
        DetachDatabase(strName)
        SqliteConnection.ClearAllPools()
        If strFile IsNot Nothing AndAlso File.Exists(strFile) Then File.Delete(strFile)
    End Sub

    ''' <summary>The database leaves the instance; its file stays, whole (its WAL written back), so it can be moved alone.</summary>
    Public Sub DetachDatabase(ByVal strName As String)
        Dim strFile = DatabaseFile(strName)
        If strFile IsNot Nothing AndAlso File.Exists(strFile) Then
            ' opened in WAL as it is: the provider's own default (DELETE) fails while another session has it attached
            Using f As New SqliteConnection("Data Source=" & strFile & ";Default Timeout=1;Journal Mode=WAL")
                f.Open()
                Scalar(f, "PRAGMA wal_checkpoint(TRUNCATE)")
                Try
                    Scalar(f, "PRAGMA journal_mode = DELETE")
                Catch ex As SqliteException
                    ' another session still has it open: its WAL stays, empty
                End Try
            End Using
        End If
        Using c = Open()
            Exec(c, "DELETE FROM sysdatabases WHERE name = @p0", strName)
            Exec(c, "DELETE FROM dboptions WHERE dbname = @p0", strName)
        End Using
    End Sub

    ''' <summary>A DATABASEPROPERTYEX value, or Nothing for an unknown database or property.</summary>
    Public Function DatabaseProperty(ByVal strName As String, ByVal strProperty As String) As Object
        Using c = Open()
            If Scalar(c, "SELECT COUNT(*) FROM sysdatabases WHERE name = @p0", strName).Equals(0L) Then Return Nothing
            Dim v = Scalar(c, "SELECT value FROM dboptions WHERE dbname = @p0 AND prop = @p1", strName, strProperty)
            If v IsNot Nothing Then Return v
            ' The Is* options not set yet are off.
            Return If(strProperty.StartsWith("Is", StringComparison.OrdinalIgnoreCase), CObj(0L), Nothing)
        End Using
    End Function

    Public Sub SetDatabaseProperty(ByVal strName As String, ByVal strProperty As String, ByVal value As Object)
        Using c = Open()
            Exec(c, "INSERT OR REPLACE INTO dboptions VALUES (@p0, @p1, @p2)", strName, strProperty, value)
        End Using
    End Sub
End Class
