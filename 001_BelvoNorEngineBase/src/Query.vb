Option Explicit On 

Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Data.OleDb

''' <summary>
''' Base query layer. The Execute* methods and GetDataSet return 0 or Nothing here, and provider
''' subclasses override them to reach a real server.
''' objParameters carries SqlParameters for a statement that names its values as @parameters.
''' </summary>
Public Class Query

#Region "Constructors"

    ''' <summary>
    ''' Creates a new instance of the Query object
    ''' </summary>
    ''' <param name="objServer">The server on which the instance is being created</param>
    Public Sub New(ByRef objServer As SQLServerBASE)
        m_objServer = objServer
    End Sub

#End Region

#Region "Private variables"

    Private m_objServer As SQLServerBASE
    Private m_bolFirstConnection As Boolean = True

#End Region

#Region "Properties"

    ''' <summary>
    ''' Retrieve the server on which the current action is being performed on
    ''' </summary>
    Protected Overridable ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' The argument is ignored; this overload only forwards.
    ''' </summary>
    Public Sub ClearProcedureCache(ByVal objParam As Object)
        ClearProcedureCache()
    End Sub

    Public Sub ClearProcedureCache()
        ExecuteNonQuery("DBCC FREEPROCCACHE")
    End Sub

    ''' <summary>
    ''' A PRINT is sent as a cheap round trip. Success or failure is recorded through
    ''' SetConnectionState.
    ''' </summary>
    Public Overridable Function CheckSQLConnection(Optional ByVal bolThrowExceptionOnFailure As Boolean = False, Optional ByVal strApplicationName As String = "BelvoNor. ") As Boolean
        Try
            ' Log the progres so that the lengthy process can be tracked on the front end
            ExecuteNonQuery("PRINT(N'" + Replace(strApplicationName, "'", "''") + " Testing Connection...')")

            ' The audit entry is written once per Query instance. The flag is cleared only
            ' after Audit returns, so if Audit throws, the flag stays set and the attempt
            ' counts as a failed connection.
            If m_bolFirstConnection Then
                Server.Audit("SQL Server connection", _
                "Connection to server [" + Server.Name + "] was established", "", "", "")
                m_bolFirstConnection = False
            End If

            Server.SetConnectionState(True)
            Return True

        Catch objException As Exception
            Server.SetConnectionState(False)

            ' When throwing is not requested, callers get False and must check the return
            ' value.
            If bolThrowExceptionOnFailure = True Then
                Throw objException

            Else
                Return False

            End If
        End Try
    End Function

    Public Overridable Function ExecuteNonQuery(ByVal strSQL As String, Optional ByVal intQueryTimeOut As Integer = 60, Optional ByVal strDatabaseContext As String = "", Optional ByVal objQueryHandler As QueryHandler = Nothing, Optional ByVal objParameters As SqlParameter() = Nothing) As Integer
        Return 0
    End Function

    Public Overridable Function ExecuteScalar(ByVal strSQL As String, Optional ByVal intQueryTimeOut As Integer = 60, Optional ByVal bolAllowNulls As Boolean = True, Optional ByVal strDatabaseContext As String = "", Optional ByVal bolWrapTransaction As Boolean = True, Optional ByVal objQueryHandler As QueryHandler = Nothing, Optional ByVal objParameters As SqlParameter() = Nothing) As Object
        Return Nothing
    End Function

    Public Overridable Function ExecuteDataSelect(ByVal strSQL As String, Optional ByVal intQueryTimeOut As Integer = 60, Optional ByVal strDatabaseContext As String = "", Optional ByVal bolWrapTransaction As Boolean = True, Optional ByVal objQueryHandler As QueryHandler = Nothing, Optional ByVal objParameters As SqlParameter() = Nothing) As DataTable
        Return Nothing
    End Function

    ''' <summary>
    ''' Unlike ExecuteScalar and ExecuteDataSelect, the default here is not to wrap in a
    ''' transaction.
    ''' </summary>
    Public Overridable Function GetDataSet(ByVal strSQL As String, Optional ByVal intQueryTimeOut As Integer = 60, Optional ByVal strDatabaseContext As String = "", Optional ByVal bolWrapTransaction As Boolean = False, Optional ByVal objQueryHandler As QueryHandler = Nothing, Optional ByVal objParameters As SqlParameter() = Nothing) As DataSet
        Return Nothing
    End Function

#End Region

End Class
