' Stands in for Microsoft SQL Server: turns the T-SQL expression tree of one statement into SQLite
' SQL. Variables become parameters, databases become attached schemas, T-SQL functions run as the
' registered function tsql('NAME', ...), and catalogue tables are filled from the state first.

Public Class Translator
    Private ReadOnly m_session As Session
    Private ReadOnly m_frame As Frame
    Public ReadOnly Params As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly m_ctes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Private Shared ReadOnly s_native As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "UPPER", "LOWER", "REPLACE", "ABS", "ROUND", "LTRIM", "RTRIM", "MAX", "MIN", "SUM", "AVG", "COUNT"}
    Public Shared ReadOnly CatalogTables As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "sysobjects", "syscolumns", "sysindexes", "sysfiles", "sysfilegroups", "sysusers", "sysprocesses", "syslogins", "syslockinfo", "TABLES"}

    Public Sub New(ByVal objSession As Session, ByVal objFrame As Frame)
        m_session = objSession : m_frame = objFrame
    End Sub

    Private Shared Function Quote(ByVal strName As String) As String
        Return """" & strName.Replace("""", """""") & """"
    End Function

    Private Function Param(ByVal value As Object) As String
        Dim strName = "@__p" & Params.Count
        Params(strName) = value
        Return strName
    End Function

    Private Shared Function NotSupported(ByVal f As TSqlFragment) As Exception
        Return New TSqlError(50000, 16, f.GetType().Name & " is not supported by the stand-in", True)
    End Function

#Region "Names"
    ''' <summary>The SQLite name of a table: an attached database's table, a temp table, or a catalogue snapshot.</summary>
    Public Function TableName(ByVal n As SchemaObjectName, Optional ByVal bolNew As Boolean = False) As String
        Dim strBase = n.BaseIdentifier.Value
        If strBase.StartsWith("#") Then Return "temp." & Quote(If(bolNew, m_session.NewTempTable(strBase), m_session.TempTable(strBase)))
        If n.DatabaseIdentifier Is Nothing AndAlso m_ctes.Contains(strBase) Then Return Quote(strBase)
        Dim strDb = If(n.DatabaseIdentifier Is Nothing, m_session.Database, n.DatabaseIdentifier.Value)
        If CatalogTables.Contains(strBase) AndAlso (Not strBase.Equals("TABLES", StringComparison.OrdinalIgnoreCase) OrElse
                                                     String.Equals(n.SchemaIdentifier?.Value, "INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase)) Then
            Return Catalog.Snapshot(m_session, strDb, strBase)
        End If
        If strBase.Equals("sysdatabases", StringComparison.OrdinalIgnoreCase) Then strDb = "master"
        Return Quote(m_session.Attach(strDb)) & "." & Quote(strBase)
    End Function

    ''' <summary>The table an INSERT, UPDATE or DELETE writes: a named table or a table variable.</summary>
    Public Function Target(ByVal t As TableReference) As String
        If TypeOf t Is VariableTableReference Then Return "temp." & Quote(CType(t, VariableTableReference).Variable.Name)
        Return TableName(CType(t, NamedTableReference).SchemaObject)
    End Function

    Private Function Table(ByVal t As TableReference) As String
        Select Case True
            Case TypeOf t Is NamedTableReference
                Dim n = CType(t, NamedTableReference)
                Return TableName(n.SchemaObject) & " AS " & Quote(If(n.Alias, n.SchemaObject.BaseIdentifier).Value)
            Case TypeOf t Is QualifiedJoin
                Dim j = CType(t, QualifiedJoin)
                Dim strJoin = Choose(j.QualifiedJoinType + 1, " JOIN ", " LEFT JOIN ", " RIGHT JOIN ", " FULL JOIN ").ToString()
                Return Table(j.FirstTableReference) & strJoin & Table(j.SecondTableReference) & " ON " & Bool(j.SearchCondition)
            Case TypeOf t Is UnqualifiedJoin
                Dim j = CType(t, UnqualifiedJoin)
                If j.UnqualifiedJoinType <> UnqualifiedJoinType.CrossJoin Then Throw NotSupported(t)
                Return Table(j.FirstTableReference) & " CROSS JOIN " & Table(j.SecondTableReference)
            Case TypeOf t Is QueryDerivedTable
                Dim d = CType(t, QueryDerivedTable)
                Return "(" & Query(d.QueryExpression) & ") AS " & Quote(d.Alias.Value)
            Case TypeOf t Is VariableTableReference
                Dim v = CType(t, VariableTableReference)
                Return "temp." & Quote(v.Variable.Name) & " AS " & Quote(If(v.Alias?.Value, v.Variable.Name))
            Case TypeOf t Is BuiltInFunctionTableReference
                Dim b = CType(t, BuiltInFunctionTableReference)
                If Not b.Name.Value.Equals("fn_helpcollations", StringComparison.OrdinalIgnoreCase) Then Throw NotSupported(t)
                Return Catalog.Snapshot(m_session, "master", b.Name.Value) & If(b.Alias Is Nothing, "", " AS " & Quote(b.Alias.Value))
            Case TypeOf t Is JoinParenthesisTableReference
                Return "(" & Table(CType(t, JoinParenthesisTableReference).Join) & ")"
        End Select
        Throw NotSupported(t)
    End Function
#End Region

#Region "Queries"
    Public Function Statement(ByVal s As StatementWithCtesAndXmlNamespaces) As String
        If s.WithCtesAndXmlNamespaces Is Nothing Then Return ""
        Dim parts As New List(Of String)
        For Each c In s.WithCtesAndXmlNamespaces.CommonTableExpressions
            m_ctes.Add(c.ExpressionName.Value)
            parts.Add(Quote(c.ExpressionName.Value) & If(c.Columns.Count > 0, "(" & String.Join(", ", c.Columns.Select(Function(x) Quote(x.Value))) & ")", "") & " AS (" & Query(c.QueryExpression) & ")")
        Next
        Return "WITH " & String.Join(", ", parts) & " "
    End Function

    ''' <summary>A query; hints gets the T-SQL type of each select element where the expression tells it.</summary>
    Public Function Query(ByVal q As QueryExpression, Optional ByVal hints As List(Of ResultColumn) = Nothing) As String
        Dim sb As New StringBuilder
        Select Case True
            Case TypeOf q Is QuerySpecification
                Dim s = CType(q, QuerySpecification)
                sb.Append("SELECT ")
                If s.UniqueRowFilter = UniqueRowFilter.Distinct Then sb.Append("DISTINCT ")
                Dim cols As New List(Of String)
                For Each e In s.SelectElements
                    cols.Add(SelectElement(e, hints))
                Next
                sb.Append(String.Join(", ", cols))
                If s.FromClause IsNot Nothing Then sb.Append(" FROM ").Append(String.Join(", ", s.FromClause.TableReferences.Select(Function(t) Table(t))))
                If s.WhereClause IsNot Nothing Then sb.Append(" WHERE ").Append(Bool(s.WhereClause.SearchCondition))
                If s.GroupByClause IsNot Nothing Then sb.Append(" GROUP BY ").Append(String.Join(", ", s.GroupByClause.GroupingSpecifications.Select(Function(g) Expr(CType(g, ExpressionGroupingSpecification).Expression))))
                ' HAVING without GROUP BY makes the whole result one group, as SQLite needs it said
                If s.HavingClause IsNot Nothing AndAlso s.GroupByClause Is Nothing Then sb.Append(" GROUP BY NULL")
                If s.HavingClause IsNot Nothing Then sb.Append(" HAVING ").Append(Bool(s.HavingClause.SearchCondition))
                AppendOrder(sb, q)
                If s.TopRowFilter IsNot Nothing Then
                    If s.TopRowFilter.Percent Then Throw NotSupported(s.TopRowFilter)
                    sb.Append(" LIMIT ").Append(Expr(s.TopRowFilter.Expression))
                End If
            Case TypeOf q Is BinaryQueryExpression
                Dim b = CType(q, BinaryQueryExpression)
                sb.Append(Query(b.FirstQueryExpression, hints))
                sb.Append(Choose(b.BinaryQueryExpressionType + 1, " UNION ", " EXCEPT ", " INTERSECT ").ToString()).Append(If(b.All, "ALL ", ""))
                sb.Append(Query(b.SecondQueryExpression))
                AppendOrder(sb, q)
            Case TypeOf q Is QueryParenthesisExpression
                sb.Append("SELECT * FROM (").Append(Query(CType(q, QueryParenthesisExpression).QueryExpression, hints)).Append(")")
                AppendOrder(sb, q)
            Case Else
                Throw NotSupported(q)
        End Select
        Return sb.ToString()
    End Function

    Private Sub AppendOrder(ByVal sb As StringBuilder, ByVal q As QueryExpression)
        If q.OrderByClause Is Nothing Then Return
        sb.Append(" ORDER BY ").Append(String.Join(", ", q.OrderByClause.OrderByElements.Select(Function(o) Expr(o.Expression) & If(o.SortOrder = SortOrder.Descending, " DESC", ""))))
    End Sub

    Private Function SelectElement(ByVal e As SelectElement, ByVal hints As List(Of ResultColumn)) As String
        Select Case True
            Case TypeOf e Is SelectStarExpression
                Dim s = CType(e, SelectStarExpression)
                hints?.Add(Nothing)
                Return If(s.Qualifier Is Nothing, "*", Quote(s.Qualifier.Identifiers.Last().Value) & ".*")
            Case TypeOf e Is SelectScalarExpression
                Dim s = CType(e, SelectScalarExpression)
                Dim strName As String = ""
                If s.ColumnName IsNot Nothing Then
                    strName = s.ColumnName.Value
                ElseIf TypeOf s.Expression Is ColumnReferenceExpression AndAlso CType(s.Expression, ColumnReferenceExpression).MultiPartIdentifier IsNot Nothing Then
                    strName = CType(s.Expression, ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value
                End If
                hints?.Add(Hint(s.Expression))
                Return Expr(s.Expression) & " AS " & Quote(strName)
            Case TypeOf e Is SelectSetVariable
                Dim s = CType(e, SelectSetVariable)
                hints?.Add(Nothing)
                Return Expr(s.Expression)
        End Select
        Throw NotSupported(e)
    End Function

    ''' <summary>The result type an expression has in T-SQL, where SQLite's value would not tell it.</summary>
    Private Function Hint(ByVal e As ScalarExpression) As ResultColumn
        Select Case True
            Case TypeOf e Is CastCall : Return Session.TypeColumn(TypeName(CType(e, CastCall).DataType))
            Case TypeOf e Is ConvertCall : Return Session.TypeColumn(TypeName(CType(e, ConvertCall).DataType))
            Case TypeOf e Is ParenthesisExpression : Return Hint(CType(e, ParenthesisExpression).Expression)
            Case TypeOf e Is StringLiteral : Return Session.TypeColumn("nvarchar")
            Case TypeOf e Is IntegerLiteral : Return Session.TypeColumn("int")
            Case TypeOf e Is VariableReference
                Return Session.TypeColumn(m_frame.Var(CType(e, VariableReference).Name).Type)
            Case TypeOf e Is FunctionCall
                Dim f = CType(e, FunctionCall)
                Select Case f.FunctionName.Value.ToUpperInvariant()
                    Case "GETDATE", "DATEADD", "GETUTCDATE" : Return Session.TypeColumn("datetime")
                    Case "COUNT", "LEN", "DATEDIFF", "CHARINDEX", "DB_ID", "OBJECT_ID", "DATEPART", "DAY", "MONTH", "YEAR", "DATALENGTH" : Return Session.TypeColumn("int")
                    Case "ISNULL", "MAX", "MIN" : Return Hint(f.Parameters(0))
                    Case "NEWID" : Return Session.TypeColumn("uniqueidentifier")
                End Select
            Case TypeOf e Is GlobalVariableExpression
                Select Case CType(e, GlobalVariableExpression).Name.ToUpperInvariant()
                    Case "@@IDENTITY" : Return Session.TypeColumn("numeric")
                    Case "@@SERVERNAME", "@@VERSION", "@@SERVICENAME", "@@LANGUAGE" : Return Session.TypeColumn("nvarchar")
                    Case "@@DBTS" : Return Session.TypeColumn("varbinary")
                    Case Else : Return Session.TypeColumn("int")
                End Select
        End Select
        Return Nothing
    End Function

    Public Shared Function TypeName(ByVal t As DataTypeReference) As String
        Dim strName = t.Name.BaseIdentifier.Value.ToLowerInvariant()
        Dim p = TryCast(t, ParameterizedDataTypeReference)
        ' (max) is kept as (-1), the length the catalogue gives it, since SQLite takes only numbers there
        If p IsNot Nothing AndAlso p.Parameters.Count > 0 Then strName &= "(" & String.Join(",", p.Parameters.Select(Function(x) If(TypeOf x Is MaxLiteral, "-1", x.Value))) & ")"
        Return strName
    End Function
#End Region

#Region "Expressions"
    Public Function Expr(ByVal e As ScalarExpression) As String
        Select Case True
            Case TypeOf e Is ColumnReferenceExpression
                Dim c = CType(e, ColumnReferenceExpression)
                If c.ColumnType = ColumnType.Wildcard Then Return "*"
                Dim ids = c.MultiPartIdentifier.Identifiers
                Return String.Join(".", ids.Skip(Math.Max(0, ids.Count - 2)).Select(Function(i) Quote(i.Value)))
            Case TypeOf e Is StringLiteral
                Return "'" & CType(e, StringLiteral).Value.Replace("'", "''") & "'"
            Case TypeOf e Is NullLiteral
                Return "NULL"
            Case TypeOf e Is IntegerLiteral, TypeOf e Is NumericLiteral, TypeOf e Is RealLiteral, TypeOf e Is MoneyLiteral
                Return CType(e, Literal).Value
            Case TypeOf e Is BinaryLiteral
                ' a short 0x... literal is mostly a number (flags, versions); a long one is binary
                Dim v = CType(e, BinaryLiteral).Value.Substring(2)
                If v.Length > 0 AndAlso v.Length <= 15 Then Return System.Convert.ToInt64(v, 16).ToString()
                Return "X'" & If(v.Length Mod 2 = 1, "0", "") & v & "'"
            Case TypeOf e Is DefaultLiteral
                Return "DEFAULT"
            Case TypeOf e Is VariableReference
                Dim strName = CType(e, VariableReference).Name
                Params(strName) = m_frame.Var(strName).Value
                Return strName
            Case TypeOf e Is GlobalVariableExpression
                Return Param(m_session.GlobalVariable(CType(e, GlobalVariableExpression).Name))
            Case TypeOf e Is ParenthesisExpression
                Return "(" & Expr(CType(e, ParenthesisExpression).Expression) & ")"
            Case TypeOf e Is UnaryExpression
                Dim u = CType(e, UnaryExpression)
                Return Choose(u.UnaryExpressionType + 1, "+", "-", "~").ToString() & Expr(u.Expression)
            Case TypeOf e Is BinaryExpression
                Dim b = CType(e, BinaryExpression)
                If b.BinaryExpressionType = BinaryExpressionType.Add Then Return "tsql('+', " & Expr(b.FirstExpression) & ", " & Expr(b.SecondExpression) & ")"
                Return "(" & Expr(b.FirstExpression) & Choose(b.BinaryExpressionType + 1, " + ", " - ", " * ", " / ", " % ", " & ", " | ", " ^ ").ToString() & Expr(b.SecondExpression) & ")"
            Case TypeOf e Is ScalarSubquery
                Return "(" & Query(CType(e, ScalarSubquery).QueryExpression) & ")"
            Case TypeOf e Is CastCall
                Dim c = CType(e, CastCall)
                Return Convert(TypeName(c.DataType), Expr(c.Parameter), "NULL")
            Case TypeOf e Is ConvertCall
                Dim c = CType(e, ConvertCall)
                Return Convert(TypeName(c.DataType), Expr(c.Parameter), If(c.Style Is Nothing, "NULL", Expr(c.Style)))
            Case TypeOf e Is SearchedCaseExpression
                Dim c = CType(e, SearchedCaseExpression)
                Return "CASE" & String.Concat(c.WhenClauses.Select(Function(w) " WHEN " & Bool(w.WhenExpression) & " THEN " & Expr(w.ThenExpression))) & If(c.ElseExpression Is Nothing, "", " ELSE " & Expr(c.ElseExpression)) & " END"
            Case TypeOf e Is SimpleCaseExpression
                Dim c = CType(e, SimpleCaseExpression)
                Return "CASE " & Expr(c.InputExpression) & String.Concat(c.WhenClauses.Select(Function(w) " WHEN " & Expr(w.WhenExpression) & " THEN " & Expr(w.ThenExpression))) & If(c.ElseExpression Is Nothing, "", " ELSE " & Expr(c.ElseExpression)) & " END"
            Case TypeOf e Is CoalesceExpression
                Return "COALESCE(" & String.Join(", ", CType(e, CoalesceExpression).Expressions.Select(Function(x) Expr(x))) & ")"
            Case TypeOf e Is NullIfExpression
                Dim n = CType(e, NullIfExpression)
                Return "NULLIF(" & Expr(n.FirstExpression) & ", " & Expr(n.SecondExpression) & ")"
            Case TypeOf e Is IIfCall
                Dim i = CType(e, IIfCall)
                Return "CASE WHEN " & Bool(i.Predicate) & " THEN " & Expr(i.ThenExpression) & " ELSE " & Expr(i.ElseExpression) & " END"
            Case TypeOf e Is LeftFunctionCall
                Return CallFunction("LEFT", CType(e, LeftFunctionCall).Parameters)
            Case TypeOf e Is RightFunctionCall
                Return CallFunction("RIGHT", CType(e, RightFunctionCall).Parameters)
            Case TypeOf e Is ParameterlessCall
                Dim p = CType(e, ParameterlessCall)
                Return If(p.ParameterlessCallType = ParameterlessCallType.CurrentTimestamp, "tsql('GETDATE')", Param(m_session.Login))
            Case TypeOf e Is FunctionCall
                Dim f = CType(e, FunctionCall)
                If f.CallTarget IsNot Nothing Then Throw NotSupported(e)
                Dim strName = f.FunctionName.Value.ToUpperInvariant()
                If strName = "COUNT" AndAlso f.UniqueRowFilter = UniqueRowFilter.Distinct Then Return "COUNT(DISTINCT " & Expr(f.Parameters(0)) & ")"
                ' OBJECT_ID of a name written out is looked up now, before the statement runs
                If strName = "OBJECT_ID" AndAlso f.Parameters.Count > 0 AndAlso TypeOf f.Parameters(0) Is StringLiteral Then Return Param(Catalog.ObjectIdOf(m_session, CType(f.Parameters(0), StringLiteral).Value))
                Select Case strName
                    Case "ISNULL" : Return "IFNULL(" & Expr(f.Parameters(0)) & ", " & Expr(f.Parameters(1)) & ")"
                    Case "SUBSTRING" : Return "substr(" & String.Join(", ", f.Parameters.Select(Function(x) Expr(x))) & ")"
                    Case "DATEADD", "DATEDIFF", "DATEPART", "DATENAME"
                        ' the first argument names a date part, not a column
                        Dim a = f.Parameters(0)
                        Dim strPart = String.Concat(Enumerable.Range(a.FirstTokenIndex, a.LastTokenIndex - a.FirstTokenIndex + 1).Select(Function(i) a.ScriptTokenStream(i).Text))
                        Return "tsql('" & strName & "', '" & strPart.Replace("'", "") & "'" & String.Concat(f.Parameters.Skip(1).Select(Function(x) ", " & Expr(x))) & ")"
                End Select
                If s_native.Contains(strName) Then Return strName & "(" & String.Join(", ", f.Parameters.Select(Function(x) Expr(x))) & ")"
                Return CallFunction(strName, f.Parameters)
        End Select
        Throw NotSupported(e)
    End Function

    Private Function CallFunction(ByVal strName As String, ByVal args As IList(Of ScalarExpression)) As String
        If Not Functions.Has(strName) Then Throw New TSqlError(195, 15, "'" & strName & "' is not a recognized built-in function name (not supported by the stand-in).", True)
        Return "tsql('" & strName & "'" & String.Concat(args.Select(Function(x) ", " & Expr(x))) & ")"
    End Function

    Private Shared Function Convert(ByVal strType As String, ByVal strValue As String, ByVal strStyle As String) As String
        Return "tsql('CONVERT', '" & strType & "', " & strValue & ", " & strStyle & ")"
    End Function

    Public Function Bool(ByVal b As BooleanExpression) As String
        Select Case True
            Case TypeOf b Is BooleanComparisonExpression
                Dim c = CType(b, BooleanComparisonExpression)
                Dim strOp = Choose(c.ComparisonType + 1, " = ", " > ", " < ", " >= ", " <= ", " <> ", " <> ", " >= ", " <= ").ToString()
                Return Expr(c.FirstExpression) & strOp & Expr(c.SecondExpression) & " COLLATE NOCASE"
            Case TypeOf b Is BooleanBinaryExpression
                Dim c = CType(b, BooleanBinaryExpression)
                Return "(" & Bool(c.FirstExpression) & If(c.BinaryExpressionType = BooleanBinaryExpressionType.And, " AND ", " OR ") & Bool(c.SecondExpression) & ")"
            Case TypeOf b Is BooleanNotExpression
                Return "NOT (" & Bool(CType(b, BooleanNotExpression).Expression) & ")"
            Case TypeOf b Is BooleanParenthesisExpression
                Return "(" & Bool(CType(b, BooleanParenthesisExpression).Expression) & ")"
            Case TypeOf b Is BooleanIsNullExpression
                Dim n = CType(b, BooleanIsNullExpression)
                Return Expr(n.Expression) & If(n.IsNot, " IS NOT NULL", " IS NULL")
            Case TypeOf b Is InPredicate
                Dim i = CType(b, InPredicate)
                Dim strList = If(i.Subquery IsNot Nothing, Query(i.Subquery.QueryExpression), String.Join(", ", i.Values.Select(Function(x) Expr(x))))
                Return Expr(i.Expression) & " COLLATE NOCASE" & If(i.NotDefined, " NOT IN (", " IN (") & strList & ")"
            Case TypeOf b Is LikePredicate
                Dim l = CType(b, LikePredicate)
                Return Expr(l.FirstExpression) & If(l.NotDefined, " NOT LIKE ", " LIKE ") & Expr(l.SecondExpression) & If(l.EscapeExpression Is Nothing, "", " ESCAPE " & Expr(l.EscapeExpression))
            Case TypeOf b Is ExistsPredicate
                Return "EXISTS (" & Query(CType(b, ExistsPredicate).Subquery.QueryExpression) & ")"
            Case TypeOf b Is BooleanTernaryExpression
                Dim t = CType(b, BooleanTernaryExpression)
                Return Expr(t.FirstExpression) & If(t.TernaryExpressionType = BooleanTernaryExpressionType.NotBetween, " NOT BETWEEN ", " BETWEEN ") & Expr(t.SecondExpression) & " AND " & Expr(t.ThirdExpression)
        End Select
        Throw NotSupported(b)
    End Function
#End Region

End Class
