''' <summary>
''' Defines one table in a named database by its columns and builds the T-SQL to check, create or
''' drop it, run through the server's Query object. Verify sends one batch: if sysobjects lists a
''' user table of that name, it adds each missing column and alters any existing char-family column
''' whose prec differs from the set length, then returns "EXISTS". Otherwise it creates the table
''' and returns "CREATED". Names are bracket-quoted and literals quote-doubled. Exists returns False
''' on error as well as on a zero count. CurrentVersion is -1 and SetCurrentVersion empty unless
''' overridden.
''' </summary>
Public Class TableBASE

	Private m_objServer As SQLServerBASE
	Private m_strDatabaseName As String
	Private m_strTableName As String
	Private m_colColumns As ColumnCollection
	Private m_intRequiredVersion As Integer
	Private m_bolIsUserTable As Boolean
	Private m_bolIsServerTable As Boolean

	Public Sub New(ByRef objServer As SQLServerBASE, ByVal strDatabaseName As String, ByVal strTableName As String, ByVal intRequiredVersion As Integer, ByVal bolIsUserTable As Boolean, ByVal bolIsServerTable As Boolean)
		m_objServer = objServer
		m_strDatabaseName = strDatabaseName
		m_strTableName = strTableName
		m_intRequiredVersion = intRequiredVersion
		m_bolIsUserTable = bolIsUserTable
		m_bolIsServerTable = bolIsServerTable
		m_colColumns = New ColumnCollection(Me.Name)
	End Sub

	Protected Overridable ReadOnly Property Server() As SQLServerBASE
		Get
			Return m_objServer
		End Get
	End Property

	Private ReadOnly Property DatabaseName() As String
		Get
			Return m_strDatabaseName
		End Get
	End Property

	Public ReadOnly Property Name() As String
		Get
			Return m_strTableName
		End Get
	End Property

	Public ReadOnly Property Columns() As ColumnCollection
		Get
			Return m_colColumns
		End Get
	End Property

	Public ReadOnly Property IsUserTable() As Boolean
		Get
			Return m_bolIsUserTable
		End Get
	End Property

	Public ReadOnly Property IsServerTable() As Boolean
		Get
			Return m_bolIsServerTable
		End Get
	End Property

	Private Shared Function QuoteIdentifier(ByVal strName As String) As String
		Return Replace(strName, "]", "]]")
	End Function

	Private Shared Function QuoteLiteral(ByVal strValue As String) As String
		Return Replace(strValue, "'", "''")
	End Function

	Private Function TSQLCreateTable() As String
		Dim strScript As String = ""
		Dim col As Column
		strScript = "CREATE TABLE [" & QuoteIdentifier(DatabaseName) & "]..[" & QuoteIdentifier(Name) & "] ("
		For Each col In Columns
			strScript &= vbCrLf & "[" & QuoteIdentifier(col.ColumnName) & "] [" & QuoteIdentifier(col.ColumnType.ToString) & "] "
			Select Case col.ColumnType
				Case "ntext", "text"
				Case "char", "nchar", "nvarchar", "varchar"
					strScript &= "(" & col.ColumnLength.ToString & ") "
				Case Else
					If col.Identity = True Then
						strScript &= "IDENTITY (1, 1) "
						If col.NotForReplication = True Then
							strScript &= "NOT FOR REPLICATION "
						End If
					End If
			End Select
			If col.AllowNulls = True Then
				strScript &= "NULL "
			Else
				strScript &= "NOT NULL "
			End If
			strScript &= ", "
		Next
		strScript = strScript.Substring(0, strScript.Length - 2)
		strScript &= vbCrLf & ")"
		Return Trim(strScript)
	End Function

	Private Function TSQLVerifyTable() As String
		Dim strScript As String = ""
		Dim bolFirst As Boolean = True
		Dim col As Column
		For Each col In Columns
			If bolFirst = False Then strScript &= vbCrLf
			strScript &= "IF NOT EXISTS (SELECT [name] FROM [" & QuoteIdentifier(DatabaseName) & "]..[syscolumns] WHERE [name] = N'" & QuoteLiteral(col.ColumnName) & "' AND [id] = (SELECT DISTINCT TOP 1 [id] FROM [" & QuoteIdentifier(DatabaseName) & "]..[sysobjects] WHERE [xtype] = N'U' AND [name] = N'" & QuoteLiteral(Name) & "')) ALTER TABLE [" & QuoteIdentifier(DatabaseName) & "]..[" & QuoteIdentifier(Name) & "] ADD [" & QuoteIdentifier(col.ColumnName) & "] " & col.ColumnType.ToString
			Select Case col.ColumnType
				Case "ntext", "text"
					strScript &= " "
				Case "char", "nchar", "nvarchar", "varchar"
					strScript &= "(" & col.ColumnLength.ToString & ") "

				Case Else
					strScript &= " "
					If col.Identity = True Then
						strScript &= "IDENTITY (1, 1) "
						If col.NotForReplication = True Then
							strScript &= "NOT FOR REPLICATION "
						End If
					End If
			End Select
			If col.AllowNulls = False Then
				strScript &= "NOT "
			End If
			strScript &= "NULL "

			Select Case col.ColumnType
				Case "char", "nchar", "nvarchar", "varchar"
					strScript &= " ELSE "
					strScript &= "IF ((SELECT TOP 1 [prec] FROM [" & QuoteIdentifier(DatabaseName) & "]..[syscolumns] WHERE [name] = N'" & QuoteLiteral(col.ColumnName.ToString) & "' AND [id] = (SELECT DISTINCT TOP 1 [id] FROM [" & QuoteIdentifier(DatabaseName) & "]..[sysobjects] WHERE [xtype] = N'U' AND [name] = N'" & QuoteLiteral(Name.ToString) & "')) != " & col.ColumnLength.ToString & ") ALTER TABLE [" & QuoteIdentifier(DatabaseName) & "]..[" & QuoteIdentifier(Name.ToString) & "] ALTER COLUMN [" & QuoteIdentifier(col.ColumnName.ToString) & "] " & col.ColumnType.ToString & "(" & col.ColumnLength.ToString & ")"
					If col.AllowNulls = False Then
						strScript &= " NOT NULL"
					Else
						strScript &= " NULL"
					End If
			End Select
			bolFirst = False
		Next
		Return Trim(strScript)
	End Function

	Private Function TSQLSelectTable() As String
		Dim strScript As String = ""
		strScript = "SELECT [name] FROM [" & QuoteIdentifier(DatabaseName) & "]..[sysobjects] WHERE [xtype] = N'U' AND [name] = N'" & QuoteLiteral(Name) & "'"
		Return Trim(strScript)
	End Function

	Private Function TSQLRemoveTableScript() As String
		Dim strScript As String = ""
		strScript = "DROP TABLE [" & QuoteIdentifier(DatabaseName) & "]..[" & QuoteIdentifier(Name) & "]"
		Return strScript
	End Function

	Private Function TSQLTableScript() As String
		Dim strScript As String = ""
		strScript = strScript & _
		 "IF EXISTS (" & TSQLSelectTable() & ") " & vbCrLf & _
		 "BEGIN " & vbCrLf & _
			TSQLVerifyTable() & vbCrLf & _
		 " SELECT N'EXISTS' " & vbCrLf & _
		 "END " & vbCrLf & _
		 " ELSE " & vbCrLf & _
		 "BEGIN " & vbCrLf & _
			TSQLCreateTable() & vbCrLf & _
		 " SELECT N'CREATED' " & vbCrLf & _
		 "END"
		Return strScript
	End Function

	Public Function Verify() As String
		Return Trim(CStr(Server.Query.ExecuteScalar(TSQLTableScript(), 60, True, "", True, Nothing)))
	End Function

	Public Sub Remove()
		Server.Query.ExecuteNonQuery(TSQLRemoveTableScript(), 60, "", Nothing)
	End Sub

	Public Sub Create()
		Server.Query.ExecuteNonQuery(TSQLCreateTable(), 90, "", Nothing)
		SetCurrentVersion()
	End Sub

	Public Sub Delete(Optional ByVal objParam As Object = Nothing)
		Server.Query.ExecuteNonQuery("DROP TABLE [" & QuoteIdentifier(DatabaseName) & "]..[" & QuoteIdentifier(Name) & "]", 90, "", Nothing)
	End Sub

	Public ReadOnly Property Exists() As Boolean
		Get
			Try
				Dim strQuery As String = ""
				strQuery = "SELECT COUNT(*) FROM [" & QuoteIdentifier(DatabaseName) & "]..[sysobjects] WHERE [xtype] = N'U' AND [name] = N'" & QuoteLiteral(Name) & "'"
				If CInt(Server.Query.ExecuteScalar(strQuery, 60, True, "", True, Nothing)) = 0 Then
					Return False
				Else
					Return True
				End If
			Catch ex As Exception
				Return False
			End Try
		End Get
	End Property

	Public ReadOnly Property RequiredVersion() As Integer
		Get
			Return m_intRequiredVersion
		End Get
	End Property

	Public Overridable ReadOnly Property CurrentVersion() As Integer
		Get
			Return -1
		End Get
	End Property

	Public Overridable Sub SetCurrentVersion()
	End Sub

End Class
