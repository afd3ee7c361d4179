' Every public query call here funnels into the private Execute, which opens its own connection
' through QueryOleConnection and, when asked, attaches the OLE info-message handler, switches
' database and starts a transaction. It then binds parameters, runs the delegate the caller
' supplied, commits and closes the connection. No connection or transaction is kept between calls,
' so each statement runs on a fresh connection. The base Query methods ClearProcedureCache and
' CheckSQLConnection call ExecuteNonQuery, so through this subclass they reach the server.
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Data.OleDb

Partial Public Class QueryOle
    Inherits Query

#Region "Constructors"

    ''' <summary>
    ''' Creates a new instance of the QueryOle object
    ''' </summary>
    ''' <param name="objServer">The server on which the instance is being created</param>
    Public Sub New(ByRef objServer As SQLServerBASE)
        MyBase.New(objServer)

    End Sub

#End Region

    Public Overrides Function ExecuteDataSelect(ByVal strSQL As String, Optional ByVal intQueryTimeOut As Integer = 60, Optional ByVal strDatabaseContext As String = "", Optional ByVal bolWrapTransaction As Boolean = True, Optional ByVal objQueryHandler As QueryHandler = Nothing, Optional ByVal objParameters As SqlParameter() = Nothing) As DataTable
        ' Only the first result set of the batch is returned, and any later tables are dropped.
        ' The caller's bolWrapTransaction value is passed on, and its default here is True, unlike
        ' GetDataSet's default.
        Return GetDataSet(strSQL, intQueryTimeOut, strDatabaseContext, bolWrapTransaction, objQueryHandler, objParameters).Tables(0)
    End Function

    Public Overrides Function ExecuteNonQuery(ByVal strSQL As String, Optional ByVal intQueryTimeOut As Integer = 60, Optional ByVal strDatabaseContext As String = "", Optional ByVal objQueryHandler As QueryHandler = Nothing, Optional ByVal objParameters As SqlParameter() = Nothing) As Integer
        ' The False argument means a non-query never runs inside a transaction, whatever the
        ' caller wants, and the result is the affected-row count.
        Return Execute(strSQL, intQueryTimeOut, strDatabaseContext, False, objQueryHandler, objParameters, Function(objCommand As OleDbCommand) objCommand.ExecuteNonQuery())
    End Function

    ''' <summary>
    ''' With bolAllowNulls False, a NULL or missing value is an error.
    ''' </summary>
    Public Overrides Function ExecuteScalar(ByVal strSQL As String, Optional ByVal intQueryTimeOut As Integer = 60, Optional ByVal bolAllowNulls As Boolean = True, Optional ByVal strDatabaseContext As String = "", Optional ByVal bolWrapTransaction As Boolean = True, Optional ByVal objQueryHandler As QueryHandler = Nothing, Optional ByVal objParameters As SqlParameter() = Nothing) As Object
        Dim objValue As Object = Execute(strSQL, intQueryTimeOut, strDatabaseContext, bolWrapTransaction, objQueryHandler, objParameters, Function(objCommand As OleDbCommand) objCommand.ExecuteScalar())
        ' An empty result gives Nothing and a NULL first column gives DBNull, and both fail here
        ' when nulls are not allowed.
        If bolAllowNulls = False AndAlso (objValue Is Nothing OrElse IsDBNull(objValue)) Then Throw New Exception("The query returned no value: " & strSQL)
        Return objValue
    End Function

    ''' <summary>
    ''' Every result set of the batch becomes one table, in order (Table, Table1, ...).
    ''' </summary>
    Public Overrides Function GetDataSet(ByVal strSQL As String, Optional ByVal intQueryTimeOut As Integer = 60, Optional ByVal strDatabaseContext As String = "", Optional ByVal bolWrapTransaction As Boolean = False, Optional ByVal objQueryHandler As QueryHandler = Nothing, Optional ByVal objParameters As SqlParameter() = Nothing) As DataSet
        Return Execute(strSQL, intQueryTimeOut, strDatabaseContext, bolWrapTransaction, objQueryHandler, objParameters, AddressOf FillDataSet)
    End Function

    Private Shared Function FillDataSet(ByVal objCommand As OleDbCommand) As Object
        Dim objDataSet As New DataSet
        ' The connection is already open when Fill runs, and Fill adds one table for each result
        ' set.
        Call New OleDbDataAdapter(objCommand).Fill(objDataSet)
        Return objDataSet
    End Function

    ''' <summary>
    ''' Runs one statement on the connection QueryOleConnection opens, then closes it. The
    ''' SqlParameters are handed to OLE DB by position, in the order given.
    ''' </summary>
    Private Function Execute(ByVal strSQL As String, ByVal intQueryTimeOut As Integer, ByVal strDatabaseContext As String, ByVal bolWrapTransaction As Boolean, ByVal objQueryHandler As QueryHandler, ByVal objParameters As SqlParameter(), ByVal delRun As Func(Of OleDbCommand, Object)) As Object
        Dim objConnection As New QueryOleConnection(Server)
        Dim objTransaction As OleDbTransaction = Nothing
        Dim strError As String

        Try
            strError = objConnection.WaitForOpenConnection()
            ' WaitForOpenConnection reports failure as a message, and an empty message means
            ' success. Raising it here sends the failure through the same Catch and Finally path
            ' as query errors.
            If strError <> "" Then Throw New Exception(strError)

            ' The handler is attached before the statement runs, so PRINT output from the batch
            ' reaches it.
            If objQueryHandler IsNot Nothing AndAlso objQueryHandler.OleInfoMessageHandler IsNot Nothing Then AddHandler objConnection.Connection.InfoMessage, objQueryHandler.OleInfoMessageHandler
            If strDatabaseContext <> "" Then objConnection.Connection.ChangeDatabase(strDatabaseContext)
            ' The database switch happens before the transaction starts, so the transaction runs
            ' in the chosen database.
            If bolWrapTransaction Then objTransaction = objConnection.Connection.BeginTransaction()

            Dim objCommand As New OleDbCommand(strSQL, objConnection.Connection, objTransaction)
            objCommand.CommandTimeout = intQueryTimeOut
            If objParameters IsNot Nothing Then
                For Each objParameter As SqlParameter In objParameters
                    ' The parameter names are passed along but are not used to match values, so
                    ' the array order must follow the order of the placeholders in strSQL.
                    objCommand.Parameters.AddWithValue(objParameter.ParameterName, objParameter.Value)
                Next
            End If

            Execute = delRun(objCommand)
            ' The commit is reached only when the delegate finished without throwing.
            If objTransaction IsNot Nothing Then objTransaction.Commit()
        Catch
            If objTransaction IsNot Nothing Then
                Try
                    ' A failing rollback is swallowed so that the bare Throw below rethrows the
                    ' original query exception.
                    objTransaction.Rollback()
                Catch
                End Try
            End If
            Throw
        Finally
            ' The connection is closed on success and on failure alike, because a new one is
            ' opened on every call.
            objConnection.Connection.Close()
        End Try
    End Function

End Class
