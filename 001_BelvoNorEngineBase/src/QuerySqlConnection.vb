' Takes a SqlConnection for a SQLServerBASE's connection string from SqlConnectionPool and, on a
' thread-pool thread, opens it if it is closed or broken. A manual-reset event starts signalled
' when the pooled connection is already open, and is set when an open succeeds or fails.
' WaitForOpenConnection blocks on that event, then turns the connection state and any stored error
' into a message that is empty when the connection is ready. CloseConnection hands the connection
' back to SqlConnectionPool and ignores any error in doing so.
Imports System.Threading
Imports System.Data.SqlClient
Public Class QuerySqlConnection

    Private m_trdSqlConnection As Thread
    Private m_objServer As SQLServerBASE
    Private m_objSqlConnection As SqlConnection
    Private m_strException As String
    Private m_isConnectionOpen As System.Threading.EventWaitHandle

    Sub New(ByRef objServer As SQLServerBASE)
        m_objServer = objServer
        m_objSqlConnection = SqlConnectionPool.GetConnection(Me.Server.ConnectionString)
        ' Starting signalled for a connection that is already open lets the wait return at once,
        ' because the background open then skips it and never sets the event.
        m_isConnectionOpen = New EventWaitHandle(m_objSqlConnection.State = ConnectionState.Open, EventResetMode.ManualReset)
        ThreadPool.QueueUserWorkItem(AddressOf OpenConnectionAsyncForThreadPool)
    End Sub

    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    Public ReadOnly Property Connection() As SqlConnection
        Get
            Return m_objSqlConnection
        End Get
    End Property


    Public Sub CloseConnection()
        Try
            SqlConnectionPool.ReleaseConnection(Me.Server.ConnectionString, m_objSqlConnection)
        Catch ex As Exception
            'do nothing
        End Try

    End Sub

    Private Sub OpenConnectionAsyncForThreadPool(ByVal state As Object)
        OpenConnectionAsync()
    End Sub

    Private Sub OpenConnectionAsync()
        Try
            If Me.Connection.State = ConnectionState.Closed Or Me.Connection.State = ConnectionState.Broken Then
                Connection.Open()
                m_isConnectionOpen.Set()
            End If
        Catch ex As Exception
            If TypeOf ex Is SqlException Then QuerySql.MendMessage(ex)
            m_strException = ex.Message
            ' A refused open ends the wait too, instead of leaving it to the connection timeout.
            m_isConnectionOpen.Set()
        End Try
    End Sub

    Public ReadOnly Property State() As ConnectionState
        Get
            Return Connection.State
        End Get
    End Property

    Public Function WaitForOpenConnection() As String
        Dim strError As String

        strError = "Connection timeout has reached, unable to open connection to the server"
        ' Waits at most ConnectionTimeout seconds, for example 15000 ms at SqlClient's default of
        ' 15; the second argument leaves the synchronization context during the wait.
        m_isConnectionOpen.WaitOne(Me.Connection.ConnectionTimeout * 1000, True)
        ' Only an open connection is ready; one still connecting, or whose open has not begun, keeps
        ' the timeout message.
        If (Me.Connection.State = ConnectionState.Broken Or Me.Connection.State = ConnectionState.Closed) AndAlso m_strException IsNot Nothing Then
            strError = m_strException
        ElseIf Me.Connection.State = ConnectionState.Open Then
            strError = ""
        End If
        Return strError

    End Function

End Class
