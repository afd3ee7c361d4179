Imports System.Data.SqlClient
Imports System.Reflection

Public Class QuerySql
    Inherits Query

    Sub New(ByRef objServer As SQLServerBASE)
        MyBase.New(objServer)
    End Sub

    ''' <summary>
    ''' Returns only the first result table. A batch that produces no result set makes Tables(0)
    ''' throw.
    ''' </summary>
    Public Overrides Function ExecuteDataSelect(ByVal strSQL As String, Optional ByVal intQueryTimeOut As Integer = 60, Optional ByVal strDatabaseContext As String = "", Optional ByVal bolWrapTransaction As Boolean = True, Optional ByVal objQueryHandler As QueryHandler = Nothing, Optional ByVal objParameters As SqlParameter() = Nothing) As DataTable
        Return GetDataSet(strSQL, intQueryTimeOut, strDatabaseContext, bolWrapTransaction, objQueryHandler, objParameters).Tables(0)
    End Function

    Public Overrides Function ExecuteNonQuery(ByVal strSQL As String, Optional ByVal intQueryTimeOut As Integer = 60, Optional ByVal strDatabaseContext As String = "", Optional ByVal objQueryHandler As QueryHandler = Nothing, Optional ByVal objParameters As SqlParameter() = Nothing) As Integer
        Return Execute(strSQL, intQueryTimeOut, strDatabaseContext, False, objQueryHandler, objParameters, Function(objCommand As SqlCommand) objCommand.ExecuteNonQuery())
    End Function

    ''' <summary>
    ''' With bolAllowNulls False, a NULL or missing value is an error.
    ''' </summary>
    Public Overrides Function ExecuteScalar(ByVal strSQL As String, Optional ByVal intQueryTimeOut As Integer = 60, Optional ByVal bolAllowNulls As Boolean = True, Optional ByVal strDatabaseContext As String = "", Optional ByVal bolWrapTransaction As Boolean = True, Optional ByVal objQueryHandler As QueryHandler = Nothing, Optional ByVal objParameters As SqlParameter() = Nothing) As Object
        Dim objValue As Object = Execute(strSQL, intQueryTimeOut, strDatabaseContext, bolWrapTransaction, objQueryHandler, objParameters, Function(objCommand As SqlCommand) objCommand.ExecuteScalar())
        If bolAllowNulls = False AndAlso (objValue Is Nothing OrElse IsDBNull(objValue)) Then Throw New Exception("The query returned no value: " & strSQL)
        Return objValue
    End Function

    ''' <summary>
    ''' Every result set of the batch becomes one table, in order (Table, Table1, ...).
    ''' </summary>
    Public Overrides Function GetDataSet(ByVal strSQL As String, Optional ByVal intQueryTimeOut As Integer = 60, Optional ByVal strDatabaseContext As String = "", Optional ByVal bolWrapTransaction As Boolean = False, Optional ByVal objQueryHandler As QueryHandler = Nothing, Optional ByVal objParameters As SqlParameter() = Nothing) As DataSet
        Return Execute(strSQL, intQueryTimeOut, strDatabaseContext, bolWrapTransaction, objQueryHandler, objParameters, AddressOf FillDataSet)
    End Function

    Private Shared Function FillDataSet(ByVal objCommand As SqlCommand) As Object
        Dim objDataSet As New DataSet
        Call New SqlDataAdapter(objCommand).Fill(objDataSet)
        Return objDataSet
    End Function

    ''' <summary>
    ''' Runs one statement on a connection from QuerySqlConnection and hands it back. The
    ''' connection's database is changed to strDatabaseContext for the statement and set back
    ''' afterwards, so the pooled connection returns as it was taken. The handler's
    ''' SqlInfoMessageEventHandler receives the server's messages one by one while the statement
    ''' runs, errors up to class 16 among them (its callers read Class 16 as a failure); without a
    ''' handler, and above class 16, errors are thrown.
    ''' </summary>
    Private Function Execute(ByVal strSQL As String, ByVal intQueryTimeOut As Integer, ByVal strDatabaseContext As String, ByVal bolWrapTransaction As Boolean, ByVal objQueryHandler As QueryHandler, ByVal objParameters As SqlParameter(), ByVal delRun As Func(Of SqlCommand, Object)) As Object
        Dim objConnection As New QuerySqlConnection(Server)
        Dim objCommand As New SqlCommand(strSQL)
        Dim objTransaction As SqlTransaction = Nothing
        Dim objHandler As SqlInfoMessageEventHandler = Nothing
        Dim strDatabase As String = ""
        Dim strError As String

        Try
            strError = objConnection.WaitForOpenConnection()
            If strError <> "" Then Throw New Exception(strError)

            strDatabase = objConnection.Connection.Database
            If objQueryHandler IsNot Nothing AndAlso objQueryHandler.SqlInfoMessageHandler IsNot Nothing Then
                objHandler = Sub(objSender As Object, e As SqlInfoMessageEventArgs)
                                 MendMessage(GetType(SqlInfoMessageEventArgs).GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).First(Function(objField) objField.FieldType Is GetType(SqlException)).GetValue(e))
                                 objQueryHandler.SqlInfoMessageHandler.Invoke(objSender, e)
                             End Sub
                AddHandler objConnection.Connection.InfoMessage, objHandler
                objConnection.Connection.FireInfoMessageEventOnUserErrors = True
            End If
            If strDatabaseContext <> "" Then objConnection.Connection.ChangeDatabase(strDatabaseContext)
            If bolWrapTransaction Then objTransaction = objConnection.Connection.BeginTransaction()

            objCommand.Connection = objConnection.Connection
            objCommand.Transaction = objTransaction
            objCommand.CommandTimeout = intQueryTimeOut
            If objParameters IsNot Nothing Then objCommand.Parameters.AddRange(objParameters)

            Execute = delRun(objCommand)
            If objTransaction IsNot Nothing Then objTransaction.Commit()
        Catch objException As Exception
            If TypeOf objException Is SqlException Then MendMessage(objException)
            ' A statement stopped by aborting its thread is still running: the connection is closed, not handed on,
            ' and its pool cleared, as SqlClient's own pool would hand it on with the statement's rest unread.
            If TypeOf objException Is Threading.ThreadAbortException Then objCommand.Cancel() : SqlConnection.ClearPool(objConnection.Connection) : objConnection.Connection.Close()
            If objTransaction IsNot Nothing Then
                Try
                    objTransaction.Rollback()
                Catch
                End Try
            End If
            Throw
        Finally
            ' The caller may pass the same SqlParameter objects again to another statement.
            objCommand.Parameters.Clear()
            If objHandler IsNot Nothing Then
                RemoveHandler objConnection.Connection.InfoMessage, objHandler
                objConnection.Connection.FireInfoMessageEventOnUserErrors = False
            End If
            Try
                If strDatabase <> "" AndAlso objConnection.State = ConnectionState.Open AndAlso objConnection.Connection.Database <> strDatabase Then objConnection.Connection.ChangeDatabase(strDatabase)
            Catch
                ' A connection that cannot be set back is closed, and the pool does not keep it.
                objConnection.Connection.Close()
            End Try
            objConnection.CloseConnection()
        End Try
    End Function

    ''' <summary>
    ''' Mono's SqlClient repeats the server's text in SqlException.Message, and so in
    ''' SqlInfoMessageEventArgs.Message: there, Message is the base text, a line break and the
    ''' errors' messages, unless the base text is its default one, which is set here.
    ''' </summary>
    Friend Shared Sub MendMessage(ByVal objException As SqlException)
        If Type.GetType("Mono.Runtime") IsNot Nothing Then GetType(Exception).GetField("_message", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(objException, "SQL Exception has occured.")
    End Sub

End Class
