' Stands in for Microsoft SQL Server: runs a parsed T-SQL batch statement by statement. Queries and
' data changes run in SQLite through the Translator; control flow, variables, procedures, cursors,
' transactions and database context are kept here.
Imports Mono.Data.Sqlite

Public Class ReturnSignal
    Inherits Exception
    Public Value As Integer
End Class

Public Class BreakSignal
    Inherits Exception
    Public IsContinue As Boolean
End Class

''' <summary>Collects the result sets of INSERT ... EXEC; messages still reach the client.</summary>
Public Class CapturedResults
    Implements IResults
    Public ReadOnly Tables As New List(Of ResultTable)
    Private ReadOnly m_out As IResults

    Public Sub New(ByVal objOut As IResults)
        m_out = objOut
    End Sub

    Public Sub Rows(ByVal rs As ResultTable) Implements IResults.Rows
        Tables.Add(rs)
    End Sub

    Public Sub Message(ByVal intNumber As Integer, ByVal intClass As Integer, ByVal strText As String, ByVal strProc As String, ByVal intLine As Integer) Implements IResults.Message
        m_out.Message(intNumber, intClass, strText, strProc, intLine)
    End Sub

    Public Sub Done(ByVal lngCount As Long, ByVal bolCount As Boolean, ByVal bolInProc As Boolean, ByVal bolError As Boolean, Optional ByVal intCommand As Integer = &HC1) Implements IResults.Done
    End Sub

    Public Sub DatabaseChanged(ByVal strNew As String, ByVal strOld As String) Implements IResults.DatabaseChanged
        m_out.DatabaseChanged(strNew, strOld)
    End Sub
End Class

Partial Public Class Session
    Public PendingError As TSqlError

    Private Shared Function Parse(ByVal strText As String) As TSqlScript
        Dim errs As IList(Of ParseError) = Nothing
        Dim script = CType(New TSql160Parser(True).Parse(New StringReader(strText), errs), TSqlScript)
        ' the grammar of the version the stand-in reports knows what later ones dropped (BACKUP ... WITH PASSWORD)
        If errs.Count > 0 Then
            Dim errs90 As IList(Of ParseError) = Nothing
            Dim script90 = CType(New TSql90Parser(True).Parse(New StringReader(strText), errs90), TSqlScript)
            If errs90.Count = 0 Then Return script90
        End If
        If errs.Count > 0 Then Throw New TSqlError(102, 15, "Incorrect syntax near line " & errs(0).Line & ": " & errs(0).Message, True)
        Return script
    End Function

    Public Sub RunBatch(ByVal strText As String)
        BatchFailed = False : LastBatch = Now : InputBuffer = strText
        Try
            RunText(strText, New Frame With {.Text = strText})
        Catch ex As TSqlError
            Report(ex, Nothing, Nothing)
        Catch ex As ReturnSignal
        End Try
        CurrentCommand = "AWAITING COMMAND"
    End Sub

    ''' <summary>Each batch between GO separators has its own variables.</summary>
    Private Sub RunText(ByVal strText As String, ByVal f As Frame)
        Dim bolFirst = True
        For Each b In Parse(strText).Batches
            RunList(b.Statements, If(bolFirst, f, New Frame With {.Text = f.Text, .InProc = f.InProc, .ProcName = f.ProcName}))
            bolFirst = False
        Next
    End Sub

    ''' <summary>An RPC request: sp_executesql with its parameters, or a procedure by name.</summary>
    Public Function RunRpc(ByVal strProc As String, ByVal args As List(Of ProcArgument)) As Integer
        BatchFailed = False : LastBatch = Now
        Try
            Return CallProcedure(ParseName(strProc), args, New Frame)
        Catch ex As TSqlError
            Report(ex, Nothing, Nothing)
        Catch ex As ReturnSignal
            Return ex.Value
        End Try
        Return 0
    End Function

    Private Sub Report(ByVal ex As TSqlError, ByVal f As Frame, ByVal s As TSqlStatement)
        If ex.Severity > 10 Then BatchFailed = True
        LastError = ex.Number
        ' the instance's error log: every error with the statement that raised it
        Program.Log(Instance, "Msg " & ex.Number & ": " & ex.Message & If(s Is Nothing OrElse f?.Text Is Nothing, "", " | " & f.Text.Substring(s.StartOffset, s.FragmentLength)))
        Out.Message(ex.Number, ex.Severity, ex.Message, If(f?.ProcName, ""), If(s Is Nothing, 1, s.StartLine))
    End Sub

    Private Shared Function FromSqlite(ByVal ex As SqliteException) As TSqlError
        Dim strMsg = ex.Message.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).Last()
        ' a table as T-SQL names it: #t, db..t
        If strMsg.StartsWith("no such table: ") Then Return New TSqlError(208, 16, "Invalid object name '" & strMsg.Substring(15).Replace("temp.", "").Replace(".", "..") & "'.")
        If strMsg.StartsWith("no such column: ") Then Return New TSqlError(207, 16, "Invalid column name '" & strMsg.Substring(16) & "'.")
        If strMsg.StartsWith("UNIQUE constraint failed") Then Return New TSqlError(2627, 14, "Violation of UNIQUE KEY constraint. Cannot insert duplicate key (" & strMsg & ").")
        If strMsg.StartsWith("NOT NULL constraint failed: ") Then Return New TSqlError(515, 16, "Cannot insert the value NULL into column '" & strMsg.Substring(28) & "'; column does not allow nulls.")
        If strMsg.EndsWith("already exists") Then Return New TSqlError(2714, 16, "There is already an object named " & strMsg.Split(" "c)(1) & " in the database.")
        Return New TSqlError(50000, 16, strMsg)
    End Function

    Private Sub RunList(ByVal stmts As IList(Of TSqlStatement), ByVal f As Frame)
        For Each s In stmts : RunStatement(s, f) : Next
    End Sub

    Private Sub RunStatement(ByVal s As TSqlStatement, ByVal f As Frame)
        If Cancelled() Then Throw New ReturnSignal
        CurrentCommand = s.GetType().Name.Replace("Statement", "").ToUpperInvariant()
        Try
            Execute(s, f)
            If Not (TypeOf s Is IfStatement OrElse TypeOf s Is WhileStatement OrElse TypeOf s Is BeginEndBlockStatement) Then LastError = 0
        Catch ex As TSqlError When Not ex.AbortsBatch
            Report(ex, f, s)
        Catch ex As SqliteException
            PendingError = Nothing
            Report(FromSqlite(ex), f, s)
        Catch ex As Exception When Not (TypeOf ex Is TSqlError OrElse TypeOf ex Is ReturnSignal OrElse TypeOf ex Is BreakSignal)
            Program.Log(Instance, ex.ToString())
            Throw New TSqlError(50000, 16, "The stand-in failed on this statement (not supported by the stand-in): " & ex.Message, True)
        End Try
    End Sub

    Private Sub CheckPending()
        If PendingError Is Nothing Then Return
        Dim ex = PendingError
        PendingError = Nothing
        Throw ex
    End Sub

    Private Function Eval(ByVal e As ScalarExpression, ByVal f As Frame) As Object
        If TypeOf e Is StringLiteral Then Return CType(e, StringLiteral).Value
        Dim t As New Translator(Me, f)
        Dim v = Scalar("SELECT " & t.Expr(e), t.Params)
        CheckPending()
        Return v
    End Function

    Public Function Evaluate(ByVal e As ScalarExpression, ByVal f As Frame) As Object
        Return Eval(e, f)
    End Function

    Private Function Test(ByVal b As BooleanExpression, ByVal f As Frame) As Boolean
        Dim t As New Translator(Me, f)
        Dim v = Scalar("SELECT CASE WHEN " & t.Bool(b) & " THEN 1 ELSE 0 END", t.Params)
        CheckPending()
        Return IsTrue(v)
    End Function

    Private Function RunQuery(ByVal strSql As String, ByVal t As Translator, Optional ByVal hints As List(Of ResultColumn) = Nothing) As ResultTable
        Dim rs = Query(strSql, t.Params, hints)
        CheckPending()
        Return rs
    End Function

    ''' <summary>An INSERT, UPDATE or DELETE on strTarget ("db"."table"): while it waits for another transaction's lock it
    ''' shows as blocked; inside a transaction the table stays locked by this session until it ends.</summary>
    Private Function RunChange(ByVal strSql As String, ByVal t As Translator, ByVal f As Frame, ByVal intCommand As Integer, ByVal strTarget As String) As Integer
        Dim target = If(strTarget.StartsWith("temp."), Nothing, strTarget.Replace(ChrW(34), "").Split("."c))
        Dim n As Integer
        WaitingFor = target : WaitStart = Now
        Try
            n = Run(strSql, t.Params)
        Finally
            WaitingFor = Nothing : WaitStart = Nothing
        End Try
        If target IsNot Nothing AndAlso TranCount > 0 Then Written.Add(target(0) & "|" & target(1))
        CheckPending()
        RowCount = n
        Out.Done(n, Not NoCount, f.InProc, False, intCommand)
        Return n
    End Function

    Private Sub Execute(ByVal s As TSqlStatement, ByVal f As Frame)
        Select Case True
            Case TypeOf s Is SelectStatement : RunSelect(CType(s, SelectStatement), f)
            Case TypeOf s Is InsertStatement : RunInsert(CType(s, InsertStatement), f)
            Case TypeOf s Is UpdateStatement : RunUpdate(CType(s, UpdateStatement), f)
            Case TypeOf s Is DeleteStatement : RunDelete(CType(s, DeleteStatement), f)
            Case TypeOf s Is DeclareVariableStatement
                For Each d In CType(s, DeclareVariableStatement).Declarations
                    Dim v As New Variable With {.Type = Translator.TypeName(d.DataType)}
                    f.Vars(d.VariableName.Value) = v
                    If d.Value IsNot Nothing Then v.Value = ToType(Eval(d.Value, f), v.Type)
                Next
            Case TypeOf s Is DeclareTableVariableStatement
                Dim b = CType(s, DeclareTableVariableStatement).Body
                Run("DROP TABLE IF EXISTS temp." & Quote(b.VariableName.Value))
                Run("CREATE TABLE temp." & Quote(b.VariableName.Value) & TableBody(b.Definition, New Translator(Me, f)))
            Case TypeOf s Is SetVariableStatement
                Dim v = CType(s, SetVariableStatement)
                If v.Expression Is Nothing OrElse v.AssignmentKind <> AssignmentKind.Equals Then Unsupported("this SET form")
                f.Var(v.Variable.Name).Value = ToType(Eval(v.Expression, f), f.Var(v.Variable.Name).Type)
            Case TypeOf s Is PredicateSetStatement
                Dim p = CType(s, PredicateSetStatement)
                If (p.Options And SetOptions.NoCount) <> 0 Then NoCount = p.IsOn
                If (p.Options And (SetOptions.NoExec Or SetOptions.ParseOnly Or SetOptions.FmtOnly Or SetOptions.ImplicitTransactions Or SetOptions.XactAbort)) <> 0 AndAlso p.IsOn Then Unsupported("this SET option")
            Case TypeOf s Is SetTransactionIsolationLevelStatement, TypeOf s Is SetIdentityInsertStatement
            Case TypeOf s Is IfStatement
                Dim i = CType(s, IfStatement)
                If Test(i.Predicate, f) Then
                    RunStatement(i.ThenStatement, f)
                ElseIf i.ElseStatement IsNot Nothing Then
                    RunStatement(i.ElseStatement, f)
                End If
            Case TypeOf s Is WhileStatement
                Dim w = CType(s, WhileStatement)
                While Test(w.Predicate, f)
                    Try
                        RunStatement(w.Statement, f)
                    Catch ex As BreakSignal
                        If Not ex.IsContinue Then Exit While
                    End Try
                End While
            Case TypeOf s Is BeginEndBlockStatement : RunList(CType(s, BeginEndBlockStatement).StatementList.Statements, f)
            Case TypeOf s Is BreakStatement : Throw New BreakSignal
            Case TypeOf s Is ContinueStatement : Throw New BreakSignal With {.IsContinue = True}
            Case TypeOf s Is ReturnStatement
                Dim r = CType(s, ReturnStatement)
                Throw New ReturnSignal With {.Value = If(r.Expression Is Nothing, 0, CInt(Eval(r.Expression, f)))}
            Case TypeOf s Is PrintStatement
                Out.Message(0, 0, If(AsText(Eval(CType(s, PrintStatement).Expression, f)), ""), f.ProcName, s.StartLine)
            Case TypeOf s Is RaiseErrorStatement : RaiseError(CType(s, RaiseErrorStatement), f)
            Case TypeOf s Is UseStatement : Use(CType(s, UseStatement).DatabaseName.Value)
            Case TypeOf s Is ExecuteStatement : RunExecute(CType(s, ExecuteStatement).ExecuteSpecification, f)
            Case TypeOf s Is BeginTransactionStatement
                If TranCount = 0 Then BeginTransaction()
                TranCount += 1
            Case TypeOf s Is CommitTransactionStatement
                If TranCount = 0 Then Throw New TSqlError(3902, 16, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
                TranCount -= 1
                If TranCount = 0 Then CommitTransaction()
            Case TypeOf s Is RollbackTransactionStatement
                If TranCount = 0 Then Throw New TSqlError(3903, 16, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.")
                TranCount = 0
                RollbackTransaction()
            Case TypeOf s Is ProcedureStatementBody : StoreProcedure(CType(s, ProcedureStatementBody), f)
            Case TypeOf s Is DropProcedureStatement
                For Each n In CType(s, DropProcedureStatement).Objects
                    Dim strDb = Attach(If(n.DatabaseIdentifier?.Value, Database))
                    If Run("DELETE FROM " & Quote(strDb) & ".__procs WHERE name = @n", New Dictionary(Of String, Object) From {{"@n", n.BaseIdentifier.Value}}) = 0 AndAlso Not CType(s, DropProcedureStatement).IsIfExists Then
                        Throw New TSqlError(3701, 11, "Cannot drop the procedure '" & n.BaseIdentifier.Value & "', because it does not exist or you do not have permission.")
                    End If
                Next
            Case TypeOf s Is CreateTableStatement
                Dim c = CType(s, CreateTableStatement)
                Dim t As New Translator(Me, f)
                Run("CREATE TABLE " & t.TableName(c.SchemaObjectName, True) & TableBody(c.Definition, t))
            Case TypeOf s Is AlterTableAddTableElementStatement
                Dim a = CType(s, AlterTableAddTableElementStatement)
                Dim t As New Translator(Me, f)
                For Each c In a.Definition.ColumnDefinitions
                    If c.IdentityOptions IsNot Nothing Then Unsupported("adding an IDENTITY column")
                    ' SQLite adds a column NOT NULL only with a default
                    Run("ALTER TABLE " & t.TableName(a.SchemaObjectName) & " ADD COLUMN " & ColumnSql(c, t, False).Replace(" NOT NULL", If(c.DefaultConstraint Is Nothing, "", " NOT NULL")))
                Next
                If a.Definition.TableConstraints.Count > 0 Then Unsupported("adding a constraint")
            Case TypeOf s Is AlterTableAlterColumnStatement : AlterColumn(CType(s, AlterTableAlterColumnStatement), f)
            Case TypeOf s Is DropTableStatement
                Dim d = CType(s, DropTableStatement)
                Dim t As New Translator(Me, f)
                For Each n In d.Objects
                    Run("DROP TABLE " & If(d.IsIfExists, "IF EXISTS ", "") & t.TableName(n))
                Next
            Case TypeOf s Is CreateIndexStatement
                Dim c = CType(s, CreateIndexStatement)
                Dim strTable = New Translator(Me, f).TableName(c.OnName)
                Dim strSchema = strTable.Substring(0, strTable.IndexOf("."c))
                Run("CREATE " & If(c.Unique, "UNIQUE ", "") & "INDEX " & strSchema & "." & Quote(c.Name.Value) & " ON " & strTable.Substring(strSchema.Length + 1) & " (" &
                    String.Join(", ", c.Columns.Select(Function(x) Quote(x.Column.MultiPartIdentifier.Identifiers.Last().Value) & If(x.SortOrder = SortOrder.Descending, " DESC", ""))) & ")")
            Case TypeOf s Is DropIndexStatement
                For Each c In CType(s, DropIndexStatement).DropIndexClauses
                    Dim d = CType(c, DropIndexClause)
                    Dim strTable = New Translator(Me, f).TableName(d.Object)
                    Run("DROP INDEX " & strTable.Substring(0, strTable.IndexOf("."c)) & "." & Quote(d.Index.Value))
                Next
            Case TypeOf s Is DeclareCursorStatement
                Dim d = CType(s, DeclareCursorStatement)
                Cursors(d.Name.Value) = New Cursor With {.Definition = d.CursorDefinition.Select}
            Case TypeOf s Is OpenCursorStatement
                Dim c = GetCursor(CType(s, CursorStatement))
                Dim t As New Translator(Me, f)
                c.Rows = RunQuery(t.Statement(c.Definition) & t.Query(c.Definition.QueryExpression), t).Rows
                c.Position = 0
            Case TypeOf s Is FetchCursorStatement
                Dim fc = CType(s, FetchCursorStatement)
                Dim c = GetCursor(fc)
                If fc.FetchType IsNot Nothing AndAlso fc.FetchType.Orientation = FetchOrientation.First Then c.Position = 0
                If fc.FetchType IsNot Nothing AndAlso fc.FetchType.Orientation > FetchOrientation.Next Then Unsupported("FETCH " & fc.FetchType.Orientation.ToString().ToUpperInvariant())
                If c.Rows Is Nothing Then Throw New TSqlError(16917, 16, "Cursor is not open.")
                If c.Position < c.Rows.Count Then
                    For i = 0 To fc.IntoVariables.Count - 1
                        Dim v = f.Var(fc.IntoVariables(i).Name)
                        v.Value = ToType(c.Rows(c.Position)(i), v.Type)
                    Next
                    c.Position += 1
                    FetchStatus = 0
                Else
                    FetchStatus = -1
                End If
            Case TypeOf s Is CloseCursorStatement : GetCursor(CType(s, CursorStatement)).Rows = Nothing
            Case TypeOf s Is DeallocateCursorStatement : Cursors.Remove(CType(s, CursorStatement).Cursor.Name.Value)
            Case TypeOf s Is BulkInsertStatement : BulkInsert(CType(s, BulkInsertStatement), f)
            Case TypeOf s Is WaitForStatement
                Dim w = CType(s, WaitForStatement)
                If w.WaitForOption <> WaitForOption.Delay Then Unsupported("WAITFOR TIME")
                Dim until = Now + TimeSpan.Parse(AsText(Eval(w.Parameter, f)))
                While Now < until AndAlso Not Cancelled()
                    Threading.Thread.Sleep(50)
                End While
            Case Else
                Dim h As Action(Of Session, TSqlStatement, Frame) = Nothing
                If Not Builtins.Statements.TryGetValue(s.GetType(), h) Then Unsupported(s.GetType().Name.Replace("Statement", "") & " statement")
                h(Me, s, f)
        End Select
    End Sub

    ''' <summary>BULK INSERT: each line of the file a row, its fields split by the field terminator.</summary>
    Private Sub BulkInsert(ByVal b As BulkInsertStatement, ByVal f As Frame)
        Dim t As New Translator(Me, f)
        Dim strTable = t.TableName(b.To)
        Dim strFile = AsText(If(b.From.Identifier?.Value, Eval(b.From.ValueExpression, f)))
        If Not File.Exists(strFile) Then Throw New TSqlError(4860, 16, "Cannot bulk load. The file """ & strFile & """ does not exist.")
        If b.Options.Any(Function(o) Not TypeOf o Is LiteralBulkInsertOption) Then Unsupported("this BULK INSERT option")
        Dim opts = b.Options.OfType(Of LiteralBulkInsertOption).ToDictionary(Function(o) o.OptionKind, Function(o) o.Value.Value)
        Dim strField = If(opts.ContainsKey(BulkInsertOptionKind.FieldTerminator), opts(BulkInsertOptionKind.FieldTerminator), "\t").Replace("\t", vbTab).Replace("\n", vbLf)
        Dim strRow = If(opts.ContainsKey(BulkInsertOptionKind.RowTerminator), opts(BulkInsertOptionKind.RowTerminator), "\n").Replace("\t", vbTab).Replace("\n", vbLf)
        Dim lines = File.ReadAllText(strFile).Replace(vbCrLf, vbLf).Split({strRow}, StringSplitOptions.None).ToList()
        If lines.Count > 0 AndAlso lines.Last() = "" Then lines.RemoveAt(lines.Count - 1)
        Dim intFirst = If(opts.ContainsKey(BulkInsertOptionKind.FirstRow), CInt(opts(BulkInsertOptionKind.FirstRow)), 1)
        Dim n As Integer
        For Each strLine In lines.Skip(intFirst - 1)
            Dim p As New Dictionary(Of String, Object)
            For Each v In strLine.Split({strField}, StringSplitOptions.None) : p("@c" & p.Count) = v : Next
            n += Run("INSERT INTO " & strTable & " VALUES (" & String.Join(", ", p.Keys) & ")", p)
        Next
        RowCount = n
        Out.Done(n, Not NoCount, f.InProc, False, &HC3)
    End Sub

    Private Function GetCursor(ByVal s As CursorStatement) As Cursor
        Dim c As Cursor = Nothing
        If Not Cursors.TryGetValue(s.Cursor.Name.Value, c) Then Throw New TSqlError(16916, 16, "A cursor with the name '" & s.Cursor.Name.Value & "' does not exist.")
        Return c
    End Function

    Public Sub Use(ByVal strDb As String)
        Dim strName = Instance.DatabaseName(strDb)
        If strName Is Nothing Then Throw New TSqlError(911, 16, "Database '" & strDb & "' does not exist. Make sure that the name is entered correctly.")
        Attach(strName)
        Dim strOld = Database
        Database = strName
        Out.DatabaseChanged(strName, strOld)
    End Sub

    Private Sub RaiseError(ByVal r As RaiseErrorStatement, ByVal f As Frame)
        Dim strMsg = AsText(Eval(r.FirstParameter, f))
        Dim intClass = CInt(Eval(r.SecondParameter, f))
        ' printf-style: each %s, %d, %i takes the next argument in turn
        Dim args = r.OptionalParameters.Select(Function(x) AsText(Eval(x, f))).ToList()
        Dim rx As New RegularExpressions.Regex("%[-+ 0#]*\d*(\.\d+)?[sdiuxX]")
        Dim n As Integer
        strMsg = rx.Replace(strMsg, Function(m) If(n < args.Count, If(args(PostIncrement(n)), "(null)"), ""))
        If intClass <= 10 Then
            Out.Message(50000, intClass, strMsg, f.ProcName, r.StartLine)
        Else
            Throw New TSqlError(50000, intClass, strMsg)
        End If
    End Sub

    Private Shared Function PostIncrement(ByRef n As Integer) As Integer
        n += 1
        Return n - 1
    End Function

#Region "Queries and data changes"
    Private Sub RunSelect(ByVal s As SelectStatement, ByVal f As Frame)
        Dim t As New Translator(Me, f)
        Dim hints As New List(Of ResultColumn)
        Dim strSql = t.Statement(s) & t.Query(s.QueryExpression, hints)
        If s.Into IsNot Nothing Then
            Dim strTable = t.TableName(s.Into, True)
            Run("CREATE TABLE " & strTable & " AS " & strSql, t.Params)
            CheckPending()
            RowCount = CLng(Scalar("SELECT COUNT(*) FROM " & strTable))
            Out.Done(RowCount, Not NoCount, f.InProc, False)
            Return
        End If
        Dim rs = RunQuery(strSql, t, hints)
        RowCount = rs.Rows.Count
        Dim q = TryCast(s.QueryExpression, QuerySpecification)
        If q IsNot Nothing AndAlso q.SelectElements.Any(Function(e) TypeOf e Is SelectSetVariable) Then
            ' SELECT @v = ...: the last row's values stay
            If rs.Rows.Count = 0 Then Return
            For i = 0 To q.SelectElements.Count - 1
                Dim sv = TryCast(q.SelectElements(i), SelectSetVariable)
                If sv Is Nothing Then Continue For
                Dim v = f.Var(sv.Variable.Name)
                v.Value = ToType(rs.Rows.Last()(i), v.Type)
            Next
            Return
        End If
        Out.Rows(rs)
        Out.Done(RowCount, Not NoCount, f.InProc, False)
    End Sub

    Private Sub RunInsert(ByVal s As InsertStatement, ByVal f As Frame)
        Dim spec = s.InsertSpecification
        Dim t As New Translator(Me, f)
        Dim strTarget = t.Target(spec.Target)
        Dim cols = spec.Columns.Select(Function(c) c.MultiPartIdentifier.Identifiers.Last().Value).ToList()
        Dim strSchema = strTarget.Substring(0, strTarget.IndexOf("."c))
        Dim info = Query("PRAGMA " & strSchema & ".table_info(" & strTarget.Substring(strSchema.Length + 1) & ")").Rows
        ' an IDENTITY column is SQLite's INTEGER PRIMARY KEY; only such a table changes @@IDENTITY
        Dim bolIdentity = info.Any(Function(r) AsText(r(2)) = "INTEGER" AndAlso CLng(r(5)) = 1)
        ' without a column list T-SQL fills every column but the IDENTITY one
        If cols.Count = 0 AndAlso bolIdentity Then cols = info.Where(Function(r) AsText(r(2)) <> "INTEGER" OrElse CLng(r(5)) <> 1).Select(Function(r) AsText(r(1))).ToList()
        Dim strCols = If(cols.Count = 0, "", " (" & String.Join(", ", cols.Select(Function(c) Quote(c))) & ")")
        Dim strSql = t.Statement(s) & "INSERT INTO " & strTarget & strCols & " "
        Select Case True
            Case TypeOf spec.InsertSource Is ValuesInsertSource
                Dim v = CType(spec.InsertSource, ValuesInsertSource)
                strSql &= If(v.IsDefaultValues, "DEFAULT VALUES", "VALUES " & String.Join(", ", v.RowValues.Select(Function(r) "(" & String.Join(", ", r.ColumnValues.Select(Function(x) t.Expr(x))) & ")")))
            Case TypeOf spec.InsertSource Is SelectInsertSource
                strSql &= t.Query(CType(spec.InsertSource, SelectInsertSource).Select)
            Case TypeOf spec.InsertSource Is ExecuteInsertSource
                ' INSERT ... EXEC: the procedure's result sets become the rows
                Dim cap As New CapturedResults(Out), saved = Out
                Out = cap
                Try
                    RunExecute(CType(spec.InsertSource, ExecuteInsertSource).Execute, f)
                Finally
                    Out = saved
                End Try
                Dim n As Integer
                For Each rs In cap.Tables
                    For Each row In rs.Rows
                        Dim p As New Dictionary(Of String, Object)
                        For i = 0 To row.Length - 1 : p("@c" & i) = row(i) : Next
                        n += Run("INSERT INTO " & strTarget & strCols & " VALUES (" & String.Join(", ", p.Keys) & ")", p)
                    Next
                Next
                RowCount = n
                If n > 0 AndAlso bolIdentity Then Identity = Scalar("SELECT last_insert_rowid()")
                Out.Done(n, Not NoCount, f.InProc, False, &HC3)
                Return
        End Select
        If RunChange(strSql, t, f, &HC3, strTarget) > 0 AndAlso bolIdentity Then Identity = Scalar("SELECT last_insert_rowid()")
    End Sub

    ''' <summary>The target of UPDATE/DELETE ... FROM: its SQLite name and the alias it has in FROM.</summary>
    Private Function FromTarget(ByVal spec As UpdateDeleteSpecificationBase, ByVal t As Translator, ByRef strAlias As String) As String
        Dim target = TryCast(spec.Target, NamedTableReference)?.SchemaObject
        If target Is Nothing Then strAlias = CType(spec.Target, VariableTableReference).Variable.Name : Return t.Target(spec.Target)
        strAlias = target.BaseIdentifier.Value
        If spec.FromClause Is Nothing OrElse target.DatabaseIdentifier IsNot Nothing Then Return t.TableName(target)
        For Each r In Flatten(spec.FromClause.TableReferences)
            If r.Alias IsNot Nothing AndAlso r.Alias.Value.Equals(strAlias, StringComparison.OrdinalIgnoreCase) Then Return t.TableName(r.SchemaObject)
        Next
        Return t.TableName(target)
    End Function

    Private Shared Function Flatten(ByVal refs As IEnumerable(Of TableReference)) As IEnumerable(Of NamedTableReference)
        Dim l As New List(Of NamedTableReference)
        For Each r In refs
            If TypeOf r Is NamedTableReference Then l.Add(CType(r, NamedTableReference))
            If TypeOf r Is JoinTableReference Then l.AddRange(Flatten({CType(r, JoinTableReference).FirstTableReference, CType(r, JoinTableReference).SecondTableReference}))
        Next
        Return l
    End Function

    ''' <summary>FROM ... WHERE ... of an UPDATE/DELETE with a FROM clause, as a subquery's tail.</summary>
    Private Shared Function FromWhere(ByVal spec As UpdateDeleteSpecificationBase, ByVal t As Translator) As String
        Dim q As New QuerySpecification With {.FromClause = spec.FromClause, .WhereClause = spec.WhereClause}
        q.SelectElements.Add(New SelectStarExpression)
        Dim strSql = t.Query(q)
        Return strSql.Substring(strSql.IndexOf(" FROM ", StringComparison.Ordinal))
    End Function

    Private Sub RunUpdate(ByVal s As UpdateStatement, ByVal f As Frame)
        Dim spec = s.UpdateSpecification
        If spec.TopRowFilter IsNot Nothing OrElse spec.WhereClause?.Cursor IsNot Nothing Then Unsupported("UPDATE TOP / WHERE CURRENT OF")
        Dim t As New Translator(Me, f)
        Dim strAlias As String = Nothing
        Dim strTable = FromTarget(spec, t, strAlias)
        Dim strTail As String = Nothing
        If spec.FromClause IsNot Nothing Then strTail = FromWhere(spec, t)
        Dim sets As New List(Of String)
        For Each c In spec.SetClauses
            Dim a = TryCast(c, AssignmentSetClause)
            If a Is Nothing OrElse a.Column Is Nothing OrElse a.AssignmentKind <> AssignmentKind.Equals Then Unsupported("this UPDATE SET form")
            Dim strValue = t.Expr(a.NewValue)
            ' with FROM, each new value comes from the joined row of the updated row
            If strTail IsNot Nothing Then strValue = "(SELECT " & strValue & strTail & If(spec.WhereClause Is Nothing, " WHERE ", " AND ") & Quote(strAlias) & ".rowid = __u.rowid LIMIT 1)"
            sets.Add(Quote(a.Column.MultiPartIdentifier.Identifiers.Last().Value) & " = " & strValue)
        Next
        Dim strSql = t.Statement(s) & "UPDATE " & strTable & " AS __u SET " & String.Join(", ", sets)
        If strTail IsNot Nothing Then
            strSql &= " WHERE __u.rowid IN (SELECT " & Quote(strAlias) & ".rowid" & strTail & ")"
        ElseIf spec.WhereClause IsNot Nothing Then
            strSql = t.Statement(s) & "UPDATE " & strTable & " SET " & String.Join(", ", sets) & " WHERE " & t.Bool(spec.WhereClause.SearchCondition)
        Else
            strSql = t.Statement(s) & "UPDATE " & strTable & " SET " & String.Join(", ", sets)
        End If
        RunChange(strSql, t, f, &HC5, strTable)
    End Sub

    Private Sub RunDelete(ByVal s As DeleteStatement, ByVal f As Frame)
        Dim spec = s.DeleteSpecification
        If spec.TopRowFilter IsNot Nothing OrElse spec.WhereClause?.Cursor IsNot Nothing Then Unsupported("DELETE TOP / WHERE CURRENT OF")
        Dim t As New Translator(Me, f)
        Dim strAlias As String = Nothing
        Dim strTable = FromTarget(spec, t, strAlias)
        Dim strSql = t.Statement(s) & "DELETE FROM " & strTable
        If spec.FromClause IsNot Nothing Then
            strSql &= " WHERE rowid IN (SELECT " & Quote(strAlias) & ".rowid" & FromWhere(spec, t) & ")"
        ElseIf spec.WhereClause IsNot Nothing Then
            strSql &= " WHERE " & t.Bool(spec.WhereClause.SearchCondition)
        End If
        RunChange(strSql, t, f, &HC4, strTable)
    End Sub
#End Region

#Region "Tables"
    ''' <summary>Text and uniqueidentifier columns compare without case, as in the default collation.</summary>
    Private Shared Function IsText(ByVal strType As String) As Boolean
        Return TypeColumn(strType)?.Type = TdsType.NVarChar OrElse TypeColumn(strType)?.Type = TdsType.Guid
    End Function

    Private Function ColumnSql(ByVal c As ColumnDefinition, ByVal t As Translator, ByVal bolHasIdentity As Boolean) As String
        Dim strName = Quote(c.ColumnIdentifier.Value)
        If c.ComputedColumnExpression IsNot Nothing Then Unsupported("a computed column")
        ' IDENTITY: SQLite's own row id, counting up from 1
        If c.IdentityOptions IsNot Nothing Then Return strName & " INTEGER PRIMARY KEY AUTOINCREMENT"
        Dim strType = Translator.TypeName(c.DataType)
        Dim sb As New StringBuilder(strName & " " & strType & If(IsText(strType), " COLLATE NOCASE", ""))
        For Each k In c.Constraints
            Select Case True
                Case TypeOf k Is NullableConstraintDefinition : If Not CType(k, NullableConstraintDefinition).Nullable Then sb.Append(" NOT NULL")
                Case TypeOf k Is UniqueConstraintDefinition : sb.Append(If(CType(k, UniqueConstraintDefinition).IsPrimaryKey AndAlso Not bolHasIdentity, " PRIMARY KEY", " UNIQUE"))
            End Select
        Next
        If c.DefaultConstraint IsNot Nothing Then sb.Append(" DEFAULT (" & t.Expr(c.DefaultConstraint.Expression) & ")")
        Return sb.ToString()
    End Function

    Private Function TableBody(ByVal d As TableDefinition, ByVal t As Translator) As String
        Dim bolIdentity = d.ColumnDefinitions.Any(Function(c) c.IdentityOptions IsNot Nothing)
        Dim parts = d.ColumnDefinitions.Select(Function(c) ColumnSql(c, t, bolIdentity)).ToList()
        For Each k In d.TableConstraints
            Dim u = TryCast(k, UniqueConstraintDefinition)
            If u Is Nothing Then Continue For
            parts.Add(If(u.IsPrimaryKey AndAlso Not bolIdentity, "PRIMARY KEY", "UNIQUE") & " (" & String.Join(", ", u.Columns.Select(Function(x) Quote(x.Column.MultiPartIdentifier.Identifiers.Last().Value))) & ")")
        Next
        Return " (" & String.Join(", ", parts) & ")"
    End Function

    ''' <summary>ALTER COLUMN: SQLite keeps any value in any column, so only the declared type changes.</summary>
    Private Sub AlterColumn(ByVal a As AlterTableAlterColumnStatement, ByVal f As Frame)
        If a.DataType Is Nothing Then Unsupported("this ALTER COLUMN form")
        Dim strTable = New Translator(Me, f).TableName(a.SchemaObjectName)
        Dim strSchema = strTable.Substring(0, strTable.IndexOf("."c))
        Dim strName = a.SchemaObjectName.BaseIdentifier.Value
        Dim p As New Dictionary(Of String, Object) From {{"@n", strName}}
        Dim strSql = AsText(Scalar("SELECT sql FROM " & strSchema & ".sqlite_master WHERE type = 'table' AND name = @n", p))
        Dim strOld As String = Nothing
        For Each row In Query("PRAGMA " & strSchema & ".table_info(" & Quote(strName) & ")").Rows
            If String.Equals(AsText(row(1)), a.ColumnIdentifier.Value, StringComparison.OrdinalIgnoreCase) Then strOld = AsText(row(2))
        Next
        If strOld Is Nothing Then Throw New TSqlError(4924, 16, "ALTER TABLE ALTER COLUMN failed because column '" & a.ColumnIdentifier.Value & "' does not exist in table '" & strName & "'.")
        Dim strCol = Quote(a.ColumnIdentifier.Value) & " "
        Dim intAt = strSql.IndexOf(strCol & strOld, StringComparison.OrdinalIgnoreCase)
        If intAt < 0 Then Unsupported("ALTER COLUMN on this table")
        p("@s") = strSql.Substring(0, intAt) & strCol & Translator.TypeName(a.DataType) & strSql.Substring(intAt + strCol.Length + strOld.Length)
        Dim intVersion = CLng(Scalar("PRAGMA " & strSchema & ".schema_version"))
        Run("PRAGMA writable_schema = ON")
        Try
            Run("UPDATE " & strSchema & ".sqlite_master SET sql = @s WHERE type = 'table' AND name = @n", p)
            Run("PRAGMA " & strSchema & ".schema_version = " & (intVersion + 1))
        Finally
            Run("PRAGMA writable_schema = OFF")
        End Try
    End Sub
#End Region

#Region "Procedures"
    ''' <summary>#tables made in a procedure or EXEC, by name, each scope's own: SQL Server drops them when it ends.</summary>
    Public ReadOnly TempScopes As New List(Of Dictionary(Of String, String))

    ''' <summary>The #table a name means here: the innermost scope's that has it, else the session's.</summary>
    Public Function TempTable(ByVal strName As String) As String
        For i = TempScopes.Count - 1 To 0 Step -1
            If TempScopes(i).ContainsKey(strName) Then Return TempScopes(i)(strName)
        Next
        Return strName
    End Function

    ''' <summary>A new #table: in a procedure it may share its name with one of a caller, so it gets its own.</summary>
    Public Function NewTempTable(ByVal strName As String) As String
        If TempScopes.Count = 0 Then Return strName
        Dim strActual = strName
        If CLng(Scalar("SELECT COUNT(*) FROM temp.sqlite_master WHERE name = @n", New Dictionary(Of String, Object) From {{"@n", strName}})) > 0 Then strActual = strName & "~" & TempScopes.Count
        TempScopes.Last()(strName) = strActual
        Return strActual
    End Function

    Private Sub EndTempScope()
        For Each strTable In TempScopes.Last().Values
            Run("DROP TABLE IF EXISTS temp." & Quote(strTable))
        Next
        TempScopes.RemoveAt(TempScopes.Count - 1)
    End Sub

    Private Shared Function ParseName(ByVal strName As String) As SchemaObjectName
        Dim parts = strName.Split("."c).Select(Function(x) x.Trim("["c, "]"c)).ToArray()
        Dim n As New SchemaObjectName
        For Each p In parts : n.Identifiers.Add(New Identifier With {.Value = p}) : Next
        Return n
    End Function

    Private Sub StoreProcedure(ByVal s As ProcedureStatementBody, ByVal f As Frame)
        Dim n = s.ProcedureReference.Name
        Dim strDb = Attach(If(n.DatabaseIdentifier?.Value, Database))
        Dim strBody = f.Text.Substring(s.StartOffset, s.FragmentLength)
        Dim p As New Dictionary(Of String, Object) From {{"@n", n.BaseIdentifier.Value}, {"@b", strBody}, {"@i", Catalog.ObjectId(n.BaseIdentifier.Value)}, {"@d", Now}}
        Dim bolExists = CLng(Scalar("SELECT COUNT(*) FROM " & Quote(strDb) & ".__procs WHERE name = @n", p)) > 0
        If TypeOf s Is CreateProcedureStatement AndAlso bolExists Then Throw New TSqlError(2714, 16, "There is already an object named '" & n.BaseIdentifier.Value & "' in the database.")
        If TypeOf s Is AlterProcedureStatement AndAlso Not bolExists Then Throw New TSqlError(208, 16, "Invalid object name '" & n.BaseIdentifier.Value & "'.")
        Run("INSERT OR REPLACE INTO " & Quote(strDb) & ".__procs (name, id, crdate, body) VALUES (@n, @i, @d, @b)", p)
    End Sub

    Private Sub RunExecute(ByVal spec As ExecuteSpecification, ByVal f As Frame)
        If TypeOf spec.ExecutableEntity Is ExecutableStringList Then
            ' EXEC (N'...'): its own batch scope; a USE inside it ends with it
            Dim strText = String.Concat(CType(spec.ExecutableEntity, ExecutableStringList).Strings.Select(Function(x) AsText(Eval(x, f))))
            Dim strDb = Database
            Try
                TempScopes.Add(New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase))
                RunText(strText, New Frame With {.Text = strText, .InProc = True, .ProcName = f.ProcName})
            Catch ex As ReturnSignal
                ' RETURN ends the dynamic batch only
            Finally
                EndTempScope()
                Database = strDb
            End Try
            Return
        End If
        Dim e = CType(spec.ExecutableEntity, ExecutableProcedureReference)
        Dim n = If(e.ProcedureReference.ProcedureReference?.Name, ParseName(AsText(Eval(e.ProcedureReference.ProcedureVariable, f))))
        Dim args As New List(Of ProcArgument)
        For Each p In e.Parameters
            If TypeOf p.ParameterValue Is DefaultLiteral Then Continue For
            ' an unquoted word passed to a procedure is a string
            Dim c = TryCast(p.ParameterValue, ColumnReferenceExpression)
            Dim v = If(c IsNot Nothing, c.MultiPartIdentifier.Identifiers.Last().Value, Eval(p.ParameterValue, f))
            args.Add(New ProcArgument With {.Name = p.Variable?.Name, .Value = v, .IsOutput = p.IsOutput})
        Next
        Dim intStatus As Integer
        Try
            intStatus = CallProcedure(n, args, f)
        Finally
            For i = 0 To args.Count - 1
                Dim v = TryCast(e.Parameters.Where(Function(x) Not TypeOf x.ParameterValue Is DefaultLiteral)(i).ParameterValue, VariableReference)
                If args(i).IsOutput AndAlso v IsNot Nothing Then f.Var(v.Name).Value = ToType(args(i).Value, f.Var(v.Name).Type)
            Next
        End Try
        If spec.Variable IsNot Nothing Then f.Var(spec.Variable.Name).Value = CLng(intStatus)
    End Sub

    ''' <summary>Runs a built-in or stored procedure; OUTPUT arguments get their new values.</summary>
    Public Function CallProcedure(ByVal n As SchemaObjectName, ByVal args As List(Of ProcArgument), ByVal caller As Frame) As Integer
        Dim strName = n.BaseIdentifier.Value
        Dim builtin As Func(Of Session, List(Of ProcArgument), Frame, Integer) = Nothing
        If Builtins.Procedures.TryGetValue(strName, builtin) Then Return CallBuiltin(builtin, n, args, caller)
        Dim strDb = Attach(If(n.DatabaseIdentifier?.Value, Database))
        Dim p As New Dictionary(Of String, Object) From {{"@n", strName}}
        Dim body = Scalar("SELECT body FROM " & Quote(strDb) & ".__procs WHERE name = @n", p)
        If IsDBNull(body) AndAlso strName.StartsWith("sp_", StringComparison.OrdinalIgnoreCase) Then strDb = Attach("master") : body = Scalar("SELECT body FROM master.__procs WHERE name = @n", p)
        If IsDBNull(body) Then Throw New TSqlError(2812, 16, "Could not find stored procedure '" & strName & "'.")
        Dim proc = CType(Parse(CStr(body)).Batches(0).Statements(0), ProcedureStatementBody)
        Dim f As New Frame With {.Text = CStr(body), .InProc = True, .ProcName = strName}
        For i = 0 To proc.Parameters.Count - 1
            Dim pp = proc.Parameters(i)
            Dim strParam = pp.VariableName.Value
            Dim v As New Variable With {.Type = Translator.TypeName(pp.DataType)}
            Dim a = args.FirstOrDefault(Function(x) String.Equals(x.Name, strParam, StringComparison.OrdinalIgnoreCase))
            If a Is Nothing AndAlso i < args.Count AndAlso String.IsNullOrEmpty(args(i).Name) Then a = args(i)
            If a IsNot Nothing Then
                v.Value = ToType(a.Value, v.Type)
            ElseIf pp.Value IsNot Nothing Then
                v.Value = ToType(Eval(pp.Value, f), v.Type)
            Else
                Throw New TSqlError(201, 16, "Procedure or function '" & strName & "' expects parameter '" & strParam & "', which was not supplied.")
            End If
            f.Vars(strParam) = v
        Next
        Dim strOld = Database, intStatus As Integer
        Database = strDb
        TempScopes.Add(New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase))
        Try
            RunList(proc.StatementList.Statements, f)
        Catch ex As ReturnSignal
            intStatus = ex.Value
        Finally
            EndTempScope()
            Database = strOld
        End Try
        For i = 0 To proc.Parameters.Count - 1
            Dim strParam = proc.Parameters(i).VariableName.Value
            Dim a = args.FirstOrDefault(Function(x) String.Equals(x.Name, strParam, StringComparison.OrdinalIgnoreCase))
            If a Is Nothing AndAlso i < args.Count AndAlso String.IsNullOrEmpty(args(i).Name) Then a = args(i)
            If a IsNot Nothing AndAlso a.IsOutput Then a.Value = f.Vars(strParam).Value
        Next
        Return intStatus
    End Function

    ''' <summary>sp_executesql: the statement runs with the given parameters as its variables.</summary>
    Public Function ExecuteSql(ByVal args As List(Of ProcArgument), ByVal caller As Frame) As Integer
        Dim strText = AsText(args(0).Value)
        Dim f As New Frame With {.Text = strText, .InProc = caller.InProc, .ProcName = caller.ProcName}
        Dim decls As New List(Of DeclareVariableElement)
        If args.Count > 1 AndAlso Not String.IsNullOrWhiteSpace(AsText(args(1).Value)) Then
            decls.AddRange(CType(Parse("DECLARE " & RegularExpressions.Regex.Replace(AsText(args(1).Value), "\s+OUT(PUT)?\b", "", RegularExpressions.RegexOptions.IgnoreCase)).Batches(0).Statements(0), DeclareVariableStatement).Declarations)
        End If
        For i = 0 To decls.Count - 1
            Dim strName = decls(i).VariableName.Value
            Dim a = args.Skip(2).FirstOrDefault(Function(x) String.Equals(x.Name, strName, StringComparison.OrdinalIgnoreCase))
            If a Is Nothing AndAlso i + 2 < args.Count AndAlso String.IsNullOrEmpty(args(i + 2).Name) Then a = args(i + 2)
            Dim v As New Variable With {.Type = Translator.TypeName(decls(i).DataType)}
            If a IsNot Nothing Then v.Value = ToType(a.Value, v.Type) : a.Name = strName
            f.Vars(strName) = v
        Next
        Dim strDb = Database
        TempScopes.Add(New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase))
        Dim intStatus As Integer
        Try
            RunText(strText, f)
        Catch ex As ReturnSignal
            intStatus = ex.Value
        Finally
            EndTempScope()
            Database = strDb
        End Try
        For Each a In args.Skip(2).Where(Function(x) x.IsOutput)
            a.Value = f.Vars(a.Name).Value
        Next
        Return intStatus
    End Function
#End Region

End Class
