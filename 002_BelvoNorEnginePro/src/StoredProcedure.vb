''' <summary>
''' Stored procedure record whose installed version is kept in sqlmanage..ET_VERSION under type SP.
''' CurrentVersion reads that row, and SetCurrentVersion updates it or inserts it with the product
''' version.
''' </summary>
Public Class StoredProcedure
    Inherits BelvoNor.Engine.Base.StoredProcedureBASE

    Public Sub New(ByRef objServer As BelvoNor.Engine.Base.SQLServerBASE, ByVal strSpName As String, ByVal strSpResource As String, ByVal intRequiredVersion As Integer)
        MyBase.New(objServer, strSpName, strSpResource, intRequiredVersion)
    End Sub

#Region " Properties "

    ''' <summary>
    ''' Casts the base server to SQLServer; a base server of another SQLServerBASE type makes the
    ''' cast fail.
    ''' </summary>
    Protected Shadows ReadOnly Property Server() As SQLServer
        Get
            Return CType(MyBase.Server, SQLServer)
        End Get
    End Property

    Public Overrides ReadOnly Property CurrentVersion() As Integer
        Get
            Dim strSQL As String = ""
            strSQL = "SELECT TOP 1 [version] FROM [sqlmanage]..[ET_VERSION] WHERE [name] = N'" & Name & "' AND [type] = N'SP'"
            Return CInt(Server.Query.ExecuteScalar(strSQL))
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' The version is the product version string with its dots removed, so "4.1.2" becomes 412. IF
    ''' EXISTS updates an existing row rather than adding a second one.
    ''' </summary>
    Public Overrides Sub SetCurrentVersion()
        Dim strSQL As String = ""
        strSQL = _
          "IF EXISTS (SELECT [name] FROM [sqlmanage]..[ET_VERSION] WHERE [name] = N'" & Name & "' AND [type] = N'SP') " & vbNewLine & _
          "UPDATE [sqlmanage]..[ET_VERSION] SET [version] = " & CInt(SQLManageModulePro.Version.Replace(".", "")) & " WHERE [name] = N'" & Name & "' AND [type] = N'SP' " & vbNewLine & _
          "ELSE INSERT INTO [sqlmanage]..[ET_VERSION] ([name], [type], [version]) VALUES (N'" & Name & "', N'SP', " & CInt(SQLManageModulePro.Version.Replace(".", "")) & ")"
        Server.Query.ExecuteNonQuery(strSQL)
    End Sub

#End Region

End Class
