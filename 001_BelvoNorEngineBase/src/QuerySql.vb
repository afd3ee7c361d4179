Imports System.Data.SqlClient

Public Class QuerySql
    Inherits Query

    Sub New(ByRef objServer As SQLServerBASE)
        MyBase.New(objServer)
    End Sub

    ''' <summary>
    ''' Returns only the first result table. A batch that produces no result set makes Tables(0)
    ''' throw.
    ''' </summary>
    Public Overrides Function ExecuteDataSelect(ByVal strSQL As String, Optional ByVal intQueryTimeOut As Integer = 60, Optional ByVal strDatabaseContext As String = "", Optional ByVal bolWrapTransaction As Boolean = True, Optional ByVal objQueryHandler As QueryHandler = Nothing) As DataTable
        Return GetDataSet(strSQL, intQueryTimeOut, strDatabaseContext, bolWrapTransaction, objQueryHandler).Tables(0)
    End Function

End Class
