' Stands in for Microsoft SQL Server: the T-SQL built-in functions, registered in SQLite as one
' function tsql('NAME', args...) that the Translator calls.
Imports Mono.Data.Sqlite

<SqliteFunction(Name:="tsql", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Public Class Functions
    Inherits SqliteFunction

    Public Const ProductVersion As String = "9.00.5000.00"
    Public Const MicrosoftVersion As Integer = &H9001388

    Private Shared ReadOnly s_names As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "CONVERT", "GETDATE", "GETUTCDATE", "DATEADD", "DATEDIFF", "DATEPART", "YEAR", "MONTH", "DAY", "LEN", "CHARINDEX", "LEFT", "RIGHT",
        "SPACE", "REPLICATE", "STR", "DB_NAME", "DB_ID", "OBJECT_ID", "SERVERPROPERTY", "DATABASEPROPERTYEX", "DATABASEPROPERTY",
        "SUSER_SNAME", "SUSER_NAME", "USER_NAME", "HOST_NAME", "APP_NAME", "NEWID", "ISNUMERIC", "ISDATE", "FLOOR", "CEILING",
        "POWER", "DATALENGTH", "QUOTENAME", "IS_SRVROLEMEMBER", "FILE_NAME", "INDEXPROPERTY", "SCOPE_IDENTITY", "CHAR", "ASCII", "REVERSE", "STUFF"}

    Public Shared Function Has(ByVal strName As String) As Boolean
        Return s_names.Contains(strName)
    End Function

    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Dim s = Session.Current
        Try
            Dim r = Evaluate(s, CStr(args(0)).ToUpperInvariant(), args.Skip(1).Select(Function(x) If(x Is Nothing, DBNull.Value, x)).ToArray())
            If TypeOf r Is DateTime Then Return Session.AsText(r)
            If TypeOf r Is Integer Then Return CLng(r)
            If TypeOf r Is Boolean Then Return If(CBool(r), 1L, 0L)
            Return If(r, DBNull.Value)
        Catch ex As TSqlError
            s.PendingError = ex
        Catch ex As Exception
            ' nothing may leave a SQLite callback: the statement reports it when it ends
            s.PendingError = New TSqlError(241, 16, "Conversion failed in " & CStr(args(0)) & ": " & ex.Message)
        End Try
        Return DBNull.Value
    End Function

    Private Shared Function Str(ByVal v As Object) As String
        Return Session.AsText(v)
    End Function

    Private Shared Function Evaluate(ByVal s As Session, ByVal strName As String, ByVal a As Object()) As Object
        If strName = "+" Then Return Add(a(0), a(1))
        If strName = "CONVERT" Then Return Convert(CStr(a(0)), a(1), a(2))
        Select Case strName
            Case "GETDATE" : Return Now
            Case "GETUTCDATE" : Return DateTime.UtcNow
            Case "DB_NAME" : Return If(a.Length = 0, s.Database, s.DatabaseNameById(CLng(a(0))))
            Case "DB_ID" : Return If(a.Length = 0, s.DatabaseId(s.Database), s.DatabaseId(Str(a(0))))
            Case "SERVERPROPERTY" : Return ServerProperty(s, Str(a(0)))
            Case "SUSER_SNAME", "SUSER_NAME" : Return s.Login
            Case "USER_NAME" : Return "dbo"
            Case "HOST_NAME" : Return s.HostName
            Case "APP_NAME" : Return s.AppName
            Case "NEWID" : Return Guid.NewGuid().ToString().ToUpperInvariant()
            Case "IS_SRVROLEMEMBER" : Return 1
            Case "SCOPE_IDENTITY" : Return s.Identity
            Case "OBJECT_ID" : Return Catalog.ObjectIdOf(s, Str(a(0)))
        End Select
        If a.Any(Function(x) IsDBNull(x)) AndAlso strName <> "ISNUMERIC" AndAlso strName <> "ISDATE" AndAlso strName <> "QUOTENAME" Then Return DBNull.Value
        Select Case strName
            Case "DATEADD" : Return DateAdd(CStr(a(0)), CDbl(a(1)), Session.AsDate(a(2)))
            Case "DATEDIFF" : Return DateDiff(CStr(a(0)), Session.AsDate(a(1)), Session.AsDate(a(2)))
            Case "DATEPART" : Return DatePart(CStr(a(0)), Session.AsDate(a(1)))
            Case "YEAR" : Return Session.AsDate(a(0)).Year
            Case "MONTH" : Return Session.AsDate(a(0)).Month
            Case "DAY" : Return Session.AsDate(a(0)).Day
            Case "LEN" : Return Str(a(0)).TrimEnd(" "c).Length
            Case "DATALENGTH" : Return If(TypeOf a(0) Is Byte(), CType(a(0), Byte()).Length, If(TypeOf a(0) Is String, Str(a(0)).Length * 2, 8))
            Case "CHARINDEX"
                Dim intStart = If(a.Length > 2, Math.Max(1, CInt(a(2))), 1)
                If intStart > Str(a(1)).Length Then Return 0
                Return Str(a(1)).IndexOf(Str(a(0)), intStart - 1, StringComparison.OrdinalIgnoreCase) + 1
            Case "LEFT" : Return Strings.Left(Str(a(0)), CInt(a(1)))
            Case "RIGHT" : Return Strings.Right(Str(a(0)), CInt(a(1)))
            Case "SPACE" : Return New String(" "c, CInt(a(0)))
            Case "REPLICATE" : Return String.Concat(Enumerable.Repeat(Str(a(0)), CInt(a(1))))
            Case "STR" : Return Math.Round(CDbl(a(0)), If(a.Length > 2, CInt(a(2)), 0)).ToString("F" & If(a.Length > 2, CInt(a(2)), 0), Globalization.CultureInfo.InvariantCulture).PadLeft(If(a.Length > 1, CInt(a(1)), 10))
            Case "DATABASEPROPERTYEX" : Return s.Instance.DatabaseProperty(Str(a(0)), Str(a(1)))
            Case "DATABASEPROPERTY" : Return s.Instance.DatabaseProperty(Str(a(0)), Str(a(1)))
            Case "ISNUMERIC" : Return If(Not IsDBNull(a(0)) AndAlso IsNumeric(a(0)), 1, 0)
            Case "ISDATE" : Return If(Not IsDBNull(a(0)) AndAlso IsDate(a(0)), 1, 0)
            Case "FLOOR" : Return If(TypeOf a(0) Is Long, a(0), Math.Floor(CDbl(a(0))))
            Case "CEILING" : Return If(TypeOf a(0) Is Long, a(0), Math.Ceiling(CDbl(a(0))))
            Case "POWER" : Return Math.Pow(CDbl(a(0)), CDbl(a(1)))
            Case "QUOTENAME" : Return If(IsDBNull(a(0)), DBNull.Value, CObj("[" & Str(a(0)).Replace("]", "]]") & "]"))
            Case "FILE_NAME" : Return If(CLng(a(0)) = 1, s.Database, If(CLng(a(0)) = 2, s.Database & "_log", DBNull.Value))
            Case "INDEXPROPERTY"
                ' SQLite's indexes: no fill factor set, none clustered, none a statistics object
                Return If({"indexfillfactor", "isclustered", "isstatistics", "isautostatistics", "ishypothetical"}.Contains(Str(a(2)).ToLowerInvariant()), CObj(0), DBNull.Value)
            Case "CHAR" : Return ChrW(CInt(a(0))).ToString()
            Case "ASCII" : Return If(Str(a(0)).Length = 0, DBNull.Value, CObj(AscW(Str(a(0))(0))))
            Case "REVERSE" : Return StrReverse(Str(a(0)))
            Case "STUFF"
                Dim t = Str(a(0)), intStart = CInt(a(1)) - 1
                If intStart < 0 OrElse intStart > t.Length Then Return DBNull.Value
                Return t.Substring(0, intStart) & Str(a(3)) & t.Substring(Math.Min(t.Length, intStart + CInt(a(2))))
        End Select
        Throw New TSqlError(195, 15, "'" & strName & "' is not a recognized built-in function name (not supported by the stand-in).")
    End Function

    ''' <summary>T-SQL +: strings concatenate, numbers add, a string meeting a number is read as a number.</summary>
    Private Shared Function Add(ByVal x As Object, ByVal y As Object) As Object
        If IsDBNull(x) OrElse IsDBNull(y) Then Return DBNull.Value
        If TypeOf x Is String AndAlso TypeOf y Is String Then Return CStr(x) & CStr(y)
        ' a datetime plus a number of days
        If TypeOf x Is String AndAlso Not IsNumeric(x) AndAlso IsDate(x) AndAlso Not TypeOf y Is String Then Return Session.AsDate(x).AddDays(CDbl(y))
        If TypeOf x Is String Then x = If(IsNumeric(x), CObj(Val(x)), x)
        If TypeOf y Is String Then y = If(IsNumeric(y), CObj(Val(y)), y)
        If TypeOf x Is String OrElse TypeOf y Is String Then Throw New TSqlError(245, 16, "Conversion failed when converting the varchar value to data type int.")
        If TypeOf x Is Long AndAlso TypeOf y Is Long Then Return CLng(x) + CLng(y)
        Return CDbl(x) + CDbl(y)
    End Function

    Private Shared Function Part(ByVal strPart As String) As String
        Select Case strPart.ToLowerInvariant()
            Case "yy", "yyyy", "year" : Return "year"
            Case "mm", "m", "month" : Return "month"
            Case "dd", "d", "day", "dy", "y", "dayofyear" : Return "day"
            Case "wk", "ww", "week" : Return "week"
            Case "hh", "hour" : Return "hour"
            Case "mi", "n", "minute" : Return "minute"
            Case "ss", "s", "second" : Return "second"
            Case "ms", "millisecond" : Return "millisecond"
            Case "dw", "weekday" : Return "weekday"
            Case "qq", "q", "quarter" : Return "quarter"
        End Select
        Throw New TSqlError(155, 15, "'" & strPart & "' is not a recognized datepart option.")
    End Function

    Private Shared Function DateAdd(ByVal strPart As String, ByVal n As Double, ByVal d As DateTime) As DateTime
        Select Case Part(strPart)
            Case "year" : Return d.AddYears(CInt(n))
            Case "quarter" : Return d.AddMonths(CInt(n) * 3)
            Case "month" : Return d.AddMonths(CInt(n))
            Case "week" : Return d.AddDays(7 * Math.Truncate(n))
            Case "hour" : Return d.AddHours(Math.Truncate(n))
            Case "minute" : Return d.AddMinutes(Math.Truncate(n))
            Case "second" : Return d.AddSeconds(Math.Truncate(n))
            Case "millisecond" : Return d.AddMilliseconds(Math.Truncate(n))
            Case Else : Return d.AddDays(Math.Truncate(n))
        End Select
    End Function

    ''' <summary>DATEDIFF counts the boundaries crossed, as T-SQL does.</summary>
    Private Shared Function DateDiff(ByVal strPart As String, ByVal a As DateTime, ByVal b As DateTime) As Long
        Select Case Part(strPart)
            Case "year" : Return b.Year - a.Year
            Case "quarter" : Return (b.Year - a.Year) * 4 + (b.Month - 1) \ 3 - (a.Month - 1) \ 3
            Case "month" : Return (b.Year - a.Year) * 12 + b.Month - a.Month
            Case "week" : Return CLng((b.Date.AddDays(-b.DayOfWeek) - a.Date.AddDays(-a.DayOfWeek)).TotalDays) \ 7
            Case "hour" : Return CLng((New DateTime(b.Year, b.Month, b.Day, b.Hour, 0, 0) - New DateTime(a.Year, a.Month, a.Day, a.Hour, 0, 0)).TotalHours)
            Case "minute" : Return CLng((New DateTime(b.Year, b.Month, b.Day, b.Hour, b.Minute, 0) - New DateTime(a.Year, a.Month, a.Day, a.Hour, a.Minute, 0)).TotalMinutes)
            Case "second" : Return CLng((New DateTime(b.Year, b.Month, b.Day, b.Hour, b.Minute, b.Second) - New DateTime(a.Year, a.Month, a.Day, a.Hour, a.Minute, a.Second)).TotalSeconds)
            Case "millisecond" : Return CLng((b - a).TotalMilliseconds)
            Case Else : Return CLng((b.Date - a.Date).TotalDays)
        End Select
    End Function

    Private Shared Function DatePart(ByVal strPart As String, ByVal d As DateTime) As Integer
        Select Case Part(strPart)
            Case "year" : Return d.Year
            Case "quarter" : Return (d.Month - 1) \ 3 + 1
            Case "month" : Return d.Month
            Case "week" : Return Globalization.CultureInfo.InvariantCulture.Calendar.GetWeekOfYear(d, Globalization.CalendarWeekRule.FirstDay, DayOfWeek.Sunday)
            Case "weekday" : Return d.DayOfWeek + 1
            Case "hour" : Return d.Hour
            Case "minute" : Return d.Minute
            Case "second" : Return d.Second
            Case "millisecond" : Return d.Millisecond
            Case Else : Return If(strPart.StartsWith("d", StringComparison.OrdinalIgnoreCase) AndAlso strPart.Length > 1 AndAlso strPart.ToLowerInvariant() <> "dd", d.DayOfYear, d.Day)
        End Select
    End Function

    ''' <summary>CAST/CONVERT to a T-SQL type; style 101-121 formats dates as T-SQL does for the styles the code uses.</summary>
    Private Shared Function Convert(ByVal strType As String, ByVal v As Object, ByVal style As Object) As Object
        If IsDBNull(v) Then Return DBNull.Value
        Dim c = Session.TypeColumn(strType)
        If c Is Nothing Then Throw New TSqlError(243, 16, "Type " & strType & " is not a defined system type (not supported by the stand-in).")
        If c.Type = TdsType.NVarChar AndAlso Not IsDBNull(style) Then
            Dim d = Session.AsDate(v)
            Select Case CInt(style)
                Case 101 : v = d.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture)
                Case 103 : v = d.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
                Case 108 : v = d.ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
                Case 112 : v = d.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
                Case 120 : v = d.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
                Case 121, 126 : v = Session.AsText(d)
                Case Else : Throw New TSqlError(281, 16, CStr(style) & " is not a valid style number (not supported by the stand-in).")
            End Select
        ElseIf c.Type = TdsType.DateTime AndAlso TypeOf v Is String AndAlso CStr(v).Length = 8 AndAlso IsNumeric(v) Then
            v = DateTime.ParseExact(CStr(v), "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        End If
        If (c.Type = TdsType.Int OrElse c.Type = TdsType.Bit) AndAlso TypeOf v Is String Then
            If Not IsNumeric(v) Then Throw New TSqlError(245, 16, "Conversion failed when converting the nvarchar value '" & CStr(v) & "' to data type int.")
            v = CLng(Val(v))
        End If
        If c.Type = TdsType.Int AndAlso TypeOf v Is Double Then v = CLng(Math.Truncate(CDbl(v)))
        If c.Type = TdsType.Float AndAlso TypeOf v Is String Then v = Val(v)
        Return Session.ToType(v, strType)
    End Function

    Private Shared Function ServerProperty(ByVal s As Session, ByVal strName As String) As Object
        Select Case strName.ToLowerInvariant()
            Case "productversion" : Return ProductVersion
            Case "productlevel" : Return "SP4"
            Case "edition" : Return "Developer Edition"
            Case "engineedition" : Return 3
            Case "servername", "machinename" : Return s.Instance.Name
            Case "instancename" : Return DBNull.Value
            Case "collation" : Return "SQL_Latin1_General_CP1_CI_AS"
            Case "processid" : Return Diagnostics.Process.GetCurrentProcess().Id
            Case "isclustered", "isfulltextinstalled", "isintegratedsecurityonly", "issingleuser" : Return 0
            Case "licensetype" : Return "DISABLED"
        End Select
        Return DBNull.Value
    End Function
End Class
