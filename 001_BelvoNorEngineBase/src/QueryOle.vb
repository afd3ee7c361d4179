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

    ''' <summary>
    ''' Only the first table of the DataSet is returned, so GetDataSet must yield a DataSet with
    ''' at least one table, or this line throws.
    ''' </summary>
    Public Overrides Function ExecuteDataSelect(ByVal strSQL As String, Optional ByVal intQueryTimeOut As Integer = 60, Optional ByVal strDatabaseContext As String = "", Optional ByVal bolWrapTransaction As Boolean = True, Optional ByVal objQueryHandler As QueryHandler = Nothing) As DataTable
        Return GetDataSet(strSQL, intQueryTimeOut, strDatabaseContext, bolWrapTransaction, objQueryHandler).Tables(0)
    End Function

End Class
