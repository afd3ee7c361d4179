' Stands in for Microsoft SQL Server: what the server itself does, by procedure name or statement
' kind (databases, sp_executesql). Further built-ins join these two tables.

Public Module Builtins
    Public ReadOnly Procedures As New Dictionary(Of String, Func(Of Session, List(Of ProcArgument), Frame, Integer))(StringComparer.OrdinalIgnoreCase) From {
        {"sp_executesql", Function(s, a, f) s.ExecuteSql(a, f)}}

    Public ReadOnly Statements As New Dictionary(Of Type, Action(Of Session, TSqlStatement, Frame)) From {
        {GetType(CreateDatabaseStatement), OutsideTransaction(AddressOf CreateDatabase, "CREATE DATABASE")},
        {GetType(DropDatabaseStatement), OutsideTransaction(AddressOf DropDatabase, "DROP DATABASE")},
        {GetType(AlterDatabaseSetStatement), OutsideTransaction(AddressOf AlterDatabase, "ALTER DATABASE")}}

    ''' <summary>A statement SQL Server refuses inside a user transaction.</summary>
    Private Function OutsideTransaction(ByVal a As Action(Of Session, TSqlStatement, Frame), ByVal strWhat As String) As Action(Of Session, TSqlStatement, Frame)
        Return Sub(s, st, f)
                   If s.TranCount > 0 Then Throw New TSqlError(226, 16, strWhat & " statement not allowed within multi-statement transaction.")
                   a(s, st, f)
               End Sub
    End Function

    Private Sub CreateDatabase(ByVal s As Session, ByVal st As TSqlStatement, ByVal f As Frame)
        Dim c = CType(st, CreateDatabaseStatement)
        If c.AttachMode <> AttachMode.None OrElse c.DatabaseSnapshot IsNot Nothing Then s.Unsupported("CREATE DATABASE FOR ATTACH / AS SNAPSHOT")
        If s.Instance.HasDatabase(c.DatabaseName.Value) Then Throw New TSqlError(1801, 16, "Database '" & c.DatabaseName.Value & "' already exists. Choose a different database name.")
        ' the primary data file where the statement puts it (a database has no separate log file here)
        Dim strFile = c.FileGroups.SelectMany(Function(g) g.FileDeclarations).SelectMany(Function(d) d.Options).OfType(Of FileNameFileDeclarationOption).FirstOrDefault()?.OSFileName.Value
        If strFile IsNot Nothing Then
            strFile = XProcs.LocalPath(strFile)
            If File.Exists(strFile) Then Throw New TSqlError(5170, 16, "Cannot create file '" & strFile & "' because it already exists. Change the file path or the file name, and retry the operation.")
            If Not Directory.Exists(Path.GetDirectoryName(strFile)) Then Throw New TSqlError(5133, 16, "Directory lookup for the file """ & strFile & """ failed with the operating system error 3(The system cannot find the path specified.).")
        End If
        s.Instance.CreateDatabase(c.DatabaseName.Value, strFile)
        If c.Collation IsNot Nothing Then s.Instance.SetDatabaseProperty(c.DatabaseName.Value, "Collation", c.Collation.Value)
    End Sub

    Private Sub DropDatabase(ByVal s As Session, ByVal st As TSqlStatement, ByVal f As Frame)
        Dim d = CType(st, DropDatabaseStatement)
        For Each n In d.Databases
            Dim strName = s.Instance.DatabaseName(n.Value)
            If strName Is Nothing Then
                If d.IsIfExists Then Continue For
                Throw New TSqlError(3701, 11, "Cannot drop the database '" & n.Value & "', because it does not exist or you do not have permission.")
            End If
            If {"master", "model", "msdb", "tempdb"}.Contains(strName.ToLowerInvariant()) Then Throw New TSqlError(3708, 16, "Cannot drop the database '" & strName & "' because it is a system database.")
            Dim bolInUse As Boolean
            SyncLock s.Instance.Sessions
                bolInUse = s.Instance.Sessions.Values.Any(Function(x) String.Equals(x.Database, strName, StringComparison.OrdinalIgnoreCase))
            End SyncLock
            If bolInUse Then Throw New TSqlError(3702, 16, "Cannot drop database """ & strName & """ because it is currently in use.")
            s.Detach(strName)
            s.Instance.DropDatabase(strName)
        Next
    End Sub

    Private Sub AlterDatabase(ByVal s As Session, ByVal st As TSqlStatement, ByVal f As Frame)
        Dim a = CType(st, AlterDatabaseSetStatement)
        Dim strName = s.Instance.DatabaseName(a.DatabaseName.Value)
        If strName Is Nothing Then Throw New TSqlError(5011, 14, "User does not have permission to alter database '" & a.DatabaseName.Value & "', the database does not exist, or the database is not in a state that allows access checks.")
        ' WITH ROLLBACK IMMEDIATE first ends the other sessions that use the database, as KILL does
        If a.Termination IsNot Nothing AndAlso a.Termination.ImmediateRollback Then
            Dim others As List(Of Session)
            SyncLock s.Instance.Sessions
                others = s.Instance.Sessions.Values.Where(Function(x) x IsNot s AndAlso String.Equals(x.Database, strName, StringComparison.OrdinalIgnoreCase)).ToList()
            End SyncLock
            For Each x In others
                x.Terminate()
            Next
        End If
        For Each o In a.Options
            Dim strProp As String = Nothing, value As Object = Nothing
            Select Case True
                Case TypeOf o Is RecoveryDatabaseOption
                    strProp = "Recovery" : value = Choose(CType(o, RecoveryDatabaseOption).Value, "FULL", "BULK_LOGGED", "SIMPLE")
                Case TypeOf o Is OnOffDatabaseOption
                    strProp = OnOffProperty(o.OptionKind) : value = If(CType(o, OnOffDatabaseOption).OptionState = OptionState.On, 1L, 0L)
                Case TypeOf o Is CursorDefaultDatabaseOption
                    strProp = "IsLocalCursorsDefault" : value = If(CType(o, CursorDefaultDatabaseOption).IsLocal, 1L, 0L)
                Case o.OptionKind <= DatabaseOptionKind.ReadWrite
                    Dim k = CInt(o.OptionKind)
                    strProp = If(k <= 2, "Status", If(k <= 5, "UserAccess", "Updateability"))
                    value = Choose(k + 1, "ONLINE", "OFFLINE", "EMERGENCY", "SINGLE_USER", "RESTRICTED_USER", "MULTI_USER", "READ_ONLY", "READ_WRITE")
            End Select
            If strProp Is Nothing Then s.Unsupported("ALTER DATABASE SET " & o.OptionKind.ToString())
            s.Instance.SetDatabaseProperty(strName, strProp, value)
        Next
    End Sub

    Private Function OnOffProperty(ByVal k As DatabaseOptionKind) As String
        Select Case k
            Case DatabaseOptionKind.AutoClose : Return "IsAutoClose"
            Case DatabaseOptionKind.AutoCreateStatistics : Return "IsAutoCreateStatistics"
            Case DatabaseOptionKind.AutoShrink : Return "IsAutoShrink"
            Case DatabaseOptionKind.AutoUpdateStatistics : Return "IsAutoUpdateStatistics"
            Case DatabaseOptionKind.AnsiNullDefault : Return "IsAnsiNullDefault"
            Case DatabaseOptionKind.AnsiNulls : Return "IsAnsiNullsEnabled"
            Case DatabaseOptionKind.AnsiPadding : Return "IsAnsiPaddingEnabled"
            Case DatabaseOptionKind.AnsiWarnings : Return "IsAnsiWarningsEnabled"
            Case DatabaseOptionKind.ArithAbort : Return "IsArithmeticAbortEnabled"
            Case DatabaseOptionKind.ConcatNullYieldsNull : Return "IsNullConcat"
            Case DatabaseOptionKind.NumericRoundAbort : Return "IsNumericRoundAbortEnabled"
            Case DatabaseOptionKind.QuotedIdentifier : Return "IsQuotedIdentifiersEnabled"
            Case DatabaseOptionKind.RecursiveTriggers : Return "IsRecursiveTriggersEnabled"
            Case DatabaseOptionKind.TornPageDetection : Return "IsTornPageDetectionEnabled"
            Case DatabaseOptionKind.CursorCloseOnCommit : Return "IsCloseCursorsOnCommitEnabled"
        End Select
        Return Nothing
    End Function
End Module
