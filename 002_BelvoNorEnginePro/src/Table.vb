''' <summary>
''' Tables follow the same pattern as stored procedures, using ET_VERSION rows of type TABLE for the
''' installed version. TableCollection builds Table objects for one database and looks them up by
''' name; each Table shares the collection's server and database name.
''' </summary>
Public Class Table
    Inherits BelvoNor.Engine.Base.TableBASE

    Public Sub New(ByRef objServer As BelvoNor.Engine.Base.SQLServerBASE, ByVal strDatabaseName As String, ByVal strTableName As String, ByVal intRequiredVersion As Integer, ByVal bolIsUserTable As Boolean, ByVal bolIsServerTable As Boolean)
        MyBase.New(objServer, strDatabaseName, strTableName, intRequiredVersion, bolIsUserTable, bolIsServerTable)
    End Sub

#Region " Properties "

    ''' <summary>
    ''' Casts the base server to SQLServer, which fails if the base holds another SQLServerBASE
    ''' type.
    ''' </summary>
    Protected Shadows ReadOnly Property Server() As SQLServer
        Get
            Return CType(MyBase.Server, SQLServer)
        End Get
    End Property

    Public Overrides ReadOnly Property CurrentVersion() As Integer
        Get
            Dim strSQL As String = ""
            ' The lookup uses only the table name and the TABLE type, not the database name.
            strSQL = "SELECT TOP 1 [version] FROM [sqlmanage]..[ET_VERSION] WHERE [name] = N'" & Name & "' AND [type] = N'TABLE'"
            Return CInt(Server.Query.ExecuteScalar(strSQL))
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Updates or inserts the version row with the product version digits, so "2.0" becomes 20. The
    ''' row is keyed by name and type only, so tables with the same name in different databases
    ''' share one row.
    ''' </summary>
    Public Overrides Sub SetCurrentVersion()
        Dim strSQL As String = ""
        strSQL = _
          "IF EXISTS (SELECT [name] FROM [sqlmanage]..[ET_VERSION] WHERE [name] = N'" & Name & "' AND [type] = N'TABLE') " & vbNewLine & _
          "UPDATE [sqlmanage]..[ET_VERSION] SET [version] = " & CInt(SQLManageModulePro.Version.Replace(".", "")) & " WHERE [name] = N'" & Name & "' AND [type] = N'TABLE' " & vbNewLine & _
          "ELSE INSERT INTO [sqlmanage]..[ET_VERSION] ([name], [type], [version]) VALUES (N'" & Name & "', N'TABLE', " & CInt(SQLManageModulePro.Version.Replace(".", "")) & ")"
        Server.Query.ExecuteNonQuery(strSQL)
    End Sub

#End Region

End Class

Public Class TableCollection
    Inherits BelvoNor.Engine.Base.TableCollectionBASE

    Public Sub New(ByRef objServer As BelvoNor.Engine.Base.SQLServerBASE, ByVal strDatabaseName As String)
        MyBase.New(objServer, strDatabaseName)
    End Sub

#Region "Properties"

    Protected Shadows ReadOnly Property Server() As SQLServer
        Get
            Return CType(MyBase.Server, SQLServer)
        End Get
    End Property

    ''' <summary>
    ''' Returns the first table with this exact name. Unlike the lookups that return Nothing, a
    ''' missing name throws an exception naming the table and the database.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal strTableName As String) As Table
        Get
            For Each objItem As Table In List
                If objItem.Name = strTableName Then
                    Return objItem
                End If
            Next
            Throw New Exception("Table " & strTableName & " does not belong to database " & DatabaseName)
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Each new Table receives this collection's server and database name along with the given
    ''' flags.
    ''' </summary>
    Public Overrides Sub Add(ByVal strTableName As String, ByVal intRequiredVersion As Integer, ByVal bolIsUserTable As Boolean, ByVal bolIsServerTable As Boolean)
        List.Add(New Table(Server, DatabaseName(), strTableName, intRequiredVersion, bolIsUserTable, bolIsServerTable))
    End Sub

#End Region

End Class
