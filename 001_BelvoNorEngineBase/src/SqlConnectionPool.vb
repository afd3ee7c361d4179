' Keeps open SqlConnection objects for reuse, grouped by exact connection string, and all access
' to the shared dictionary happens under one lock. ReleaseConnection stores an open connection, up
' to ten per string. GetConnection hands back the most recently stored one, or a new connection
' when none is pooled or the pooled one is no longer open. A connection it returns may therefore
' be open and reused, or new and not yet opened, so callers check State before use.
Imports System.Collections.Generic
Imports System.Reflection
Imports System.ComponentModel
Imports System.Data.SqlClient

Public Module SqlConnectionPool

    Private _pool As New Dictionary(Of String, List(Of SqlConnection))
    Private _locker As New Object

    ''' <summary>
    ''' Uses reflection to find the non-public static EventInfoMessage key and the Events list of
    ''' SqlConnection, then removes the InfoMessage handler stored under that key. A later user of
    ''' the pooled connection then does not get the earlier user's handler. Any reflection failure
    ''' is ignored.
    ''' </summary>
    Private Sub RemoveInfoMessageEvent(ByRef b As SqlConnection)
        Try
            Dim infoMessageEvent As FieldInfo = GetType(SqlConnection).GetField("EventInfoMessage", BindingFlags.Static Or BindingFlags.NonPublic)
            Dim eventHandlerList2 As EventHandlerList

            Dim info As Object
            info = infoMessageEvent.GetValue(b)

            Dim eventsPropertyInstance As PropertyInfo
            eventsPropertyInstance = b.GetType().GetProperty("Events", BindingFlags.NonPublic Or BindingFlags.Instance)
            eventHandlerList2 = eventsPropertyInstance.GetValue(b, Nothing)

            eventHandlerList2.RemoveHandler(info, eventHandlerList2(info))

        Catch ex As System.Exception

        End Try
    End Sub

    Public Sub ReleaseConnection(ByVal connectionString As String, ByVal connection As SqlConnection)

        ' A connection that is Closed or Broken is not pooled and is simply dropped.
        If connection.State = ConnectionState.Closed Or connection.State = ConnectionState.Broken Then Exit Sub

        SyncLock _locker
            If Not _pool.ContainsKey(connectionString) Then _pool(connectionString) = New List(Of SqlConnection)

            ' When this string already has ten pooled connections, the extra one is closed instead
            ' of stored.
            If _pool(connectionString).Count >= 10 Then
                connection.Close()
            Else
                RemoveInfoMessageEvent(connection)
                _pool(connectionString).Add(connection)
            End If
        End SyncLock
    End Sub

    Public Function GetConnection(ByVal connectionString As String) As SqlConnection
        SyncLock _locker
            If _pool.ContainsKey(connectionString) Then
                If _pool(connectionString).Count > 0 Then
                    ' Takes the last item, so the pool works as a stack: the most recently
                    ' released connection is reused first.
                    GetConnection = _pool(connectionString).Item(_pool(connectionString).Count - 1)
                    _pool(connectionString).RemoveAt(_pool(connectionString).Count - 1)
                    ' A connection that is no longer open is disposed of and replaced by a new one
                    ' that has not been opened.
                    If GetConnection.State <> ConnectionState.Open Then
                        GetConnection.Dispose()
                        GetConnection = New SqlConnection(connectionString)
                    End If
                Else
                    GetConnection = New SqlConnection(connectionString)
                End If
            Else
                GetConnection = New SqlConnection(connectionString)
            End If
        End SyncLock
    End Function

End Module
