' Stands in for Microsoft SQL Server: the state of one connection (database context, transaction,
' temp tables, cursors, @@ variables) over one SQLite connection with the databases attached.
Imports Mono.Data.Sqlite

Public Class Variable
    Public Type As String
    Public Value As Object = DBNull.Value
End Class

''' <summary>The variables of a batch or of one procedure call.</summary>
Public Class Frame
    Public ReadOnly Vars As New Dictionary(Of String, Variable)(StringComparer.OrdinalIgnoreCase)
    Public Text As String
    Public ProcName As String = ""
    Public InProc As Boolean

    Public Function Var(ByVal strName As String) As Variable
        Dim v As Variable = Nothing
        If Not Vars.TryGetValue(strName, v) Then Throw New TSqlError(137, 15, "Must declare the scalar variable """ & strName & """.", True)
        Return v
    End Function
End Class

Public Class Cursor
    Public Definition As SelectStatement
    Public Rows As List(Of Object())
    Public Position As Integer
End Class

Partial Public Class Session
    Implements IDisposable

    <ThreadStatic> Public Shared Current As Session
    Public ReadOnly Instance As Instance, Spid As Integer, Login As String, HostName As String, AppName As String
    Public ReadOnly LoginTime As DateTime = Now
    Public Database As String
    Public Out As IResults
    Public Cancelled As Func(Of Boolean) = Function() False
    ''' <summary>Ends the connection (KILL).</summary>
    Public Kill As Action

    ''' <summary>Ends the session as KILL does: its running batch stops and its connection closes.</summary>
    Public Sub Terminate()
        Cancelled = Function() True
        ' a client's connection closes and its session ends with it
        If Kill IsNot Nothing Then Kill() Else Dispose()
    End Sub
    Public BatchFailed As Boolean
    Public NoCount As Boolean
    Public TranCount As Integer
    Public RowCount As Long, LastError As Integer, Identity As Object = DBNull.Value, FetchStatus As Integer = -1
    Public LastBatch As DateTime = Now
    Private ReadOnly m_loginDatabase As String
    Private m_db As SqliteConnection
    Private ReadOnly m_attached As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>When each attached database was last used: the longest unused one makes room.</summary>
    Private ReadOnly m_used As New Dictionary(Of String, Long)(StringComparer.OrdinalIgnoreCase)
    Private m_tick As Long
    Public ReadOnly Cursors As New Dictionary(Of String, Cursor)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>The catalogue snapshots this connection holds, with the state they were made from.</summary>
    Public ReadOnly Snapshots As New Dictionary(Of String, String)

    Shared Sub New()
        SqliteFunction.RegisterFunction(GetType(Functions))
    End Sub

    Public Sub New(ByVal objInstance As Instance, ByVal intSpid As Integer, ByVal strLogin As String, ByVal strDatabase As String, ByVal strHost As String, ByVal strApp As String)
        Instance = objInstance : Spid = intSpid : Login = strLogin : Database = strDatabase : m_loginDatabase = strDatabase
        HostName = strHost : AppName = strApp
        Open()
        SyncLock Instance.Sessions : Instance.Sessions(Spid) = Me : End SyncLock
    End Sub

    Private Sub Open()
        ' a statement waits for another transaction's lock as long as SQL Server would let it (the client gives up first)
        m_db = New SqliteConnection("Data Source=:memory:;Default Timeout=600")
        m_db.Open()
        m_sqliteTx = False : Written.Clear()
        Exec("PRAGMA temp_store = MEMORY")
        m_attached.Clear() : Snapshots.Clear()
    End Sub

    ''' <summary>RESETCONNECTION from a pooled connection: a fresh session on the same login.</summary>
    Public Sub Reset()
        m_db.Dispose()
        Open()
        Cursors.Clear() : TempScopes.Clear()
        Database = m_loginDatabase : TranCount = 0 : NoCount = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SyncLock Instance.Sessions : Instance.Sessions.Remove(Spid) : End SyncLock
        m_db.Dispose()
    End Sub

    ''' <summary>Attaches a database's file under its own name; returns that name.</summary>
    Public Function Attach(ByVal strDb As String) As String
        Dim strFile As String = Nothing, strName = Instance.DatabaseName(strDb)
        If strName Is Nothing Then Throw New TSqlError(911, 16, "Database '" & strDb & "' does not exist. Make sure that the name is entered correctly.")
        Select Case AsText(Instance.DatabaseProperty(strName, "Status"))
            Case "OFFLINE" : Throw New TSqlError(942, 14, "Database '" & strName & "' cannot be opened because it is offline.")
            Case "RESTORING" : Throw New TSqlError(927, 14, "Database '" & strName & "' cannot be opened. It is in the middle of a restore.")
        End Select
        ' a database dropped and made again under the same name has a new file
        m_tick += 1 : m_used(strName) = m_tick
        If m_attached.TryGetValue(strName, strFile) AndAlso strFile = Instance.DatabaseFile(strName) Then Return strName
        If strFile IsNot Nothing Then Detach(strName)
        If m_attached.Count >= MaxAttached Then Detach(m_attached.Keys.OrderBy(Function(k) m_used(k)).First())
        OutsideTransaction(Sub() Exec("ATTACH DATABASE @f AS " & Quote(strName), New Dictionary(Of String, Object) From {{"@f", Instance.DatabaseFile(strName)}}))
        m_attached(strName) = Instance.DatabaseFile(strName)
        Return strName
    End Function

    ''' <summary>SQLite attaches and detaches only outside a transaction: an open one keeps what it did so far and goes on
    ''' at its next statement.</summary>
    Private Sub OutsideTransaction(ByVal a As Action)
        CommitTransaction()
        a()
    End Sub

    ''' <summary>Whether SQLite holds the T-SQL transaction open: it begins at the transaction's first statement, taking
    ''' the write lock then (BEGIN IMMEDIATE), so an open transaction that has run nothing blocks no one.</summary>
    Private m_sqliteTx As Boolean

    Private Sub EnsureBegun()
        If TranCount > 0 AndAlso Not m_sqliteTx Then
            Dim bolWait = WaitStart Is Nothing
            If bolWait Then WaitStart = Now
            Try
                Exec("BEGIN IMMEDIATE")
                m_sqliteTx = True
            Finally
                If bolWait Then WaitStart = Nothing
            End Try
        End If
    End Sub

    Public Sub CommitTransaction()
        If m_sqliteTx Then m_sqliteTx = False : Written.Clear() : Exec("COMMIT")
    End Sub

    Public Sub RollbackTransaction()
        If m_sqliteTx Then m_sqliteTx = False : Written.Clear() : Exec("ROLLBACK")
        Snapshots.Clear()
    End Sub

    ''' <summary>What sysprocesses and syslockinfo show: the statement running, since when it waits for a lock and on which
    ''' table ({db, table}), the tables written in the open transaction ("db|table").</summary>
    Public CurrentCommand As String = "AWAITING COMMAND"
    Public WaitStart As DateTime?
    Public WaitingFor As String()
    Public ReadOnly Written As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Public ReadOnly Property InTransaction As Boolean
        Get
            Return m_sqliteTx
        End Get
    End Property

    ''' <summary>The databases attached to one connection at most: SQLite's build allows ten, and VACUUM INTO (BACKUP)
    ''' attaches one more for itself.</summary>
    Private Const MaxAttached As Integer = 9

    ''' <summary>SQLite cannot attach inside a transaction: BEGIN TRAN opens the databases first, the one in use first.</summary>
    Public Sub BeginTransaction()
        Dim names = Instance.DatabaseNames().OrderBy(Function(n) If(n.Equals(Database, StringComparison.OrdinalIgnoreCase), 0, If(m_attached.ContainsKey(n), 1, 2))).Take(MaxAttached).ToList()
        For Each k In m_attached.Keys.ToList()
            If Not names.Contains(k, StringComparer.OrdinalIgnoreCase) Then Detach(k)
        Next
        For Each n In names
            If AsText(Instance.DatabaseProperty(n, "Status")) = "ONLINE" Then Attach(n)
        Next
    End Sub

    Public Sub Detach(ByVal strDb As String)
        If Not m_attached.ContainsKey(strDb) Then Return
        OutsideTransaction(Sub() Exec("DETACH DATABASE " & Quote(strDb)))
        m_attached.Remove(strDb)
    End Sub

    Public Shared Function Quote(ByVal strName As String) As String
        Return """" & strName.Replace("""", """""") & """"
    End Function

#Region "Running SQLite"
    Private Function Command(ByVal strSql As String, ByVal params As Dictionary(Of String, Object)) As SqliteCommand
        Dim cmd = m_db.CreateCommand()
        cmd.CommandText = strSql
        If params IsNot Nothing Then
            For Each kv In params : cmd.Parameters.AddWithValue(kv.Key, ToSqlite(kv.Value)) : Next
        End If
        Return cmd
    End Function

    Private Shared Function ToSqlite(ByVal v As Object) As Object
        If TypeOf v Is DateTime OrElse TypeOf v Is Guid Then Return AsText(v)
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If v Is Nothing Then Return DBNull.Value
        Return v
    End Function

    ''' <summary>A statement that changes data or schema. In a transaction the first one outside #tables begins it in
    ''' SQLite: reads take no locks (as under READ COMMITTED), so a transaction that has only read blocks no one and
    ''' waits for no one.</summary>
    Public Function Run(ByVal strSql As String, Optional ByVal params As Dictionary(Of String, Object) = Nothing) As Integer
        If Not s_tempWrite.IsMatch(strSql) Then EnsureBegun()
        Return Exec(strSql, params)
    End Function

    Private Shared ReadOnly s_tempWrite As New RegularExpressions.Regex("^\s*(INSERT INTO|UPDATE|DELETE FROM|CREATE TABLE|DROP TABLE( IF EXISTS)?|ALTER TABLE|CREATE (UNIQUE )?INDEX|DROP INDEX) temp\.")

    Private Function Exec(ByVal strSql As String, Optional ByVal params As Dictionary(Of String, Object) = Nothing) As Integer
        Current = Me
        Using cmd = Command(strSql, params)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>Runs a query and types its columns: the hint, else the declared type, else the values.</summary>
    Public Function Query(ByVal strSql As String, Optional ByVal params As Dictionary(Of String, Object) = Nothing, Optional ByVal hints As List(Of ResultColumn) = Nothing) As ResultTable
        Current = Me
        Dim rs As New ResultTable
        Using cmd = Command(strSql, params), r = cmd.ExecuteReader()
            For i = 0 To r.FieldCount - 1
                Dim c As ResultColumn = If(hints IsNot Nothing AndAlso hints.Count = r.FieldCount, hints(i), Nothing)
                If c Is Nothing Then c = TypeColumn(r.GetDataTypeName(i))
                rs.Columns.Add(New ResultColumn With {.Name = r.GetName(i), .Type = If(c Is Nothing, TdsType.NVarChar, c.Type), .Size = If(c Is Nothing, -1, c.Size)})
            Next
            While r.Read()
                Dim row(r.FieldCount - 1) As Object
                For i = 0 To r.FieldCount - 1
                    Try
                        row(i) = r.GetValue(i)
                    Catch ex As FormatException
                        row(i) = r.GetString(i)
                    End Try
                Next
                rs.Rows.Add(row)
            End While
        End Using
        For i = 0 To rs.Columns.Count - 1
            Dim c = rs.Columns(i)
            If c.Size = -1 Then
                ' no declared type: the values tell it
                Dim vals = rs.Rows.Select(Function(x) x(i)).Where(Function(x) Not IsDBNull(x)).ToList()
                c.Size = 4
                If vals.Count > 0 AndAlso vals.All(Function(x) TypeOf x Is Long) Then
                    c.Type = TdsType.Int
                    If vals.Any(Function(x) CLng(x) > Integer.MaxValue OrElse CLng(x) < Integer.MinValue) Then c.Size = 8
                ElseIf vals.Count > 0 AndAlso vals.All(Function(x) TypeOf x Is Long OrElse TypeOf x Is Double) Then
                    c.Type = TdsType.Float : c.Size = 8
                ElseIf vals.Count > 0 AndAlso vals.All(Function(x) TypeOf x Is Byte()) Then
                    c.Type = TdsType.VarBinary
                ElseIf vals.Count > 0 AndAlso vals.All(Function(x) TypeOf x Is DateTime) Then
                    c.Type = TdsType.DateTime : c.Size = 8
                End If
            End If
            For Each row In rs.Rows
                row(i) = Coerce(row(i), c)
                If TypeOf row(i) Is String AndAlso CStr(row(i)).Length > 4000 Then c.Plp = True
                If TypeOf row(i) Is Byte() AndAlso CType(row(i), Byte()).Length > 8000 Then c.Plp = True
            Next
        Next
        Return rs
    End Function

    ''' <summary>Rows into a table through one command.</summary>
    Public Sub InsertRows(ByVal strTable As String, ByVal rows As IEnumerable(Of Object()))
        Current = Me
        Using cmd = m_db.CreateCommand()
            For Each r In rows
                If cmd.Parameters.Count = 0 Then
                    For i = 0 To r.Length - 1 : cmd.Parameters.Add(New SqliteParameter("@v" & i)) : Next
                    cmd.CommandText = "INSERT INTO " & strTable & " VALUES (" & String.Join(", ", Enumerable.Range(0, r.Length).Select(Function(i) "@v" & i)) & ")"
                End If
                For i = 0 To r.Length - 1 : cmd.Parameters(i).Value = ToSqlite(If(r(i), DBNull.Value)) : Next
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub

    Public Function Scalar(ByVal strSql As String, Optional ByVal params As Dictionary(Of String, Object) = Nothing) As Object
        Dim rs = Query(strSql, params)
        Return If(rs.Rows.Count = 0, DBNull.Value, rs.Rows(0)(0))
    End Function
#End Region

#Region "Types and values"
    ''' <summary>The TDS column for a T-SQL type name such as nvarchar(50), int or datetime; Nothing if unknown.</summary>
    Public Shared Function TypeColumn(ByVal strType As String) As ResultColumn
        If String.IsNullOrEmpty(strType) Then Return Nothing
        Dim strBase = strType.ToLowerInvariant().Split("("c)(0).Trim()
        Select Case strBase
            Case "int", "integer" : Return New ResultColumn With {.Type = TdsType.Int, .Size = 4}
            Case "bigint" : Return New ResultColumn With {.Type = TdsType.Int, .Size = 8}
            Case "smallint" : Return New ResultColumn With {.Type = TdsType.Int, .Size = 2}
            Case "tinyint" : Return New ResultColumn With {.Type = TdsType.Int, .Size = 1}
            Case "bit" : Return New ResultColumn With {.Type = TdsType.Bit, .Size = 1}
            Case "datetime", "smalldatetime", "date", "datetime2" : Return New ResultColumn With {.Type = TdsType.DateTime, .Size = 8}
            Case "float", "real", "decimal", "numeric", "money", "smallmoney" : Return New ResultColumn With {.Type = TdsType.Float, .Size = 8}
            Case "uniqueidentifier" : Return New ResultColumn With {.Type = TdsType.Guid, .Size = 16}
            Case "varbinary", "binary", "image", "timestamp" : Return New ResultColumn With {.Type = TdsType.VarBinary}
            Case "nvarchar", "varchar", "nchar", "char", "ntext", "text", "sysname", "sql_variant", "xml" : Return New ResultColumn With {.Type = TdsType.NVarChar}
        End Select
        Return Nothing
    End Function

    Private Shared Function Coerce(ByVal v As Object, ByVal c As ResultColumn) As Object
        If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
        Try
            Select Case c.Type
                Case TdsType.NVarChar : Return AsText(v)
                Case TdsType.Int : Return If(TypeOf v Is String, CLng(Val(v)), CLng(v))
                Case TdsType.Bit : Return If(TypeOf v Is String, CStr(v) = "1" OrElse CStr(v).ToLowerInvariant() = "true", CLng(v) <> 0)
                Case TdsType.Float : Return CDbl(v)
                Case TdsType.DateTime : Return AsDate(v)
                Case TdsType.Guid : Return If(TypeOf v Is Byte() AndAlso CType(v, Byte()).Length = 16, New Guid(CType(v, Byte())).ToString().ToUpperInvariant(), AsText(v))
                Case TdsType.VarBinary : Return If(TypeOf v Is Byte(), v, Encoding.Unicode.GetBytes(AsText(v)))
            End Select
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
            Throw New TSqlError(245, 16, "Conversion failed when converting the value '" & AsText(v) & "' to data type " & c.Type.ToString().ToLowerInvariant() & ".")
        End Try
        Return v
    End Function

    ''' <summary>A value as a variable of the given T-SQL type holds it.</summary>
    Public Shared Function ToType(ByVal v As Object, ByVal strType As String) As Object
        Dim c = TypeColumn(strType)
        If c Is Nothing OrElse v Is Nothing OrElse IsDBNull(v) Then Return If(v, DBNull.Value)
        Dim r = Coerce(v, c)
        If TypeOf r Is Boolean Then Return If(CBool(r), 1L, 0L)
        Dim strLen = strType.Split("("c).Skip(1).FirstOrDefault()
        If TypeOf r Is String AndAlso strLen IsNot Nothing AndAlso IsNumeric(strLen.TrimEnd(")"c)) Then
            Dim n = CInt(strLen.TrimEnd(")"c))
            If n > 0 AndAlso CStr(r).Length > n Then r = CStr(r).Substring(0, n)
        End If
        Return r
    End Function

    Public Shared Function AsText(ByVal v As Object) As String
        If v Is Nothing OrElse IsDBNull(v) Then Return Nothing
        If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", Globalization.CultureInfo.InvariantCulture)
        If TypeOf v Is Double Then Return CDbl(v).ToString("R", Globalization.CultureInfo.InvariantCulture)
        If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
        If TypeOf v Is Guid Then Return v.ToString().ToUpperInvariant()
        If TypeOf v Is Byte() Then Return "0x" & BitConverter.ToString(CType(v, Byte())).Replace("-", "")
        Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Shared Function AsDate(ByVal v As Object) As DateTime
        If TypeOf v Is DateTime Then Return CDate(v)
        If TypeOf v Is Long OrElse TypeOf v Is Double Then Return New DateTime(1900, 1, 1).AddDays(CDbl(v))
        Return DateTime.Parse(CStr(v), Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Shared Function IsTrue(ByVal v As Object) As Boolean
        Return v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso CLng(v) <> 0
    End Function
#End Region

    Public Function GlobalVariable(ByVal strName As String) As Object
        Select Case strName.ToUpperInvariant()
            Case "@@IDENTITY" : Return Identity
            Case "@@ROWCOUNT" : Return RowCount
            Case "@@ERROR" : Return CLng(LastError)
            Case "@@SPID" : Return CLng(Spid)
            Case "@@TRANCOUNT" : Return CLng(TranCount)
            Case "@@FETCH_STATUS" : Return CLng(FetchStatus)
            Case "@@MICROSOFTVERSION" : Return CLng(Functions.MicrosoftVersion)
            Case "@@VERSION" : Return "Microsoft SQL Server " & Functions.ProductVersion & " (stand-in)"
            Case "@@SERVERNAME" : Return Instance.Name
            Case "@@SERVICENAME" : Return "MSSQLSERVER"
            Case "@@LANGUAGE" : Return "us_english"
            Case "@@DBTS" : Return BitConverter.GetBytes(Now.Ticks)
            Case "@@MAX_CONNECTIONS" : Return 32767L
        End Select
        Throw New TSqlError(50000, 16, strName & " is not supported by the stand-in", True)
    End Function

    ''' <summary>Answers a statement the stand-in cannot run: ERROR 50000, logged.</summary>
    Public Sub Unsupported(ByVal strWhat As String)
        Throw New TSqlError(50000, 16, strWhat & " is not supported by the stand-in", True)
    End Sub
End Class
