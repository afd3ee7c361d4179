''' <summary>
''' Processes of the server's host, read once in the constructor. Add is private, so nothing is
''' added afterwards.
''' </summary>
Public Class ProcessItemCollection
    Inherits CollectionBase

    Private m_objServer As SQLServerBASE

    Public Sub New( _
                ByRef objServer As SQLServerBASE _
            )
        'Create a collection of processes for a given server
        m_objServer = objServer

        'create the collection
        CreateCollection()
    End Sub

    Private ReadOnly Property Server() As SQLServerBASE
        Get
            'return Instance of the server which owns this collection
            Return m_objServer
        End Get
    End Property

    ''' <summary>
    ''' Linear search that returns the first match. If several rows had a NULL ProcessID, all map to
    ''' -1 and only the first can be reached.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal intProcessId As Integer) As ProcessItem
        Get
            'Returns an instance of the process by ProcessId
            For Each objProcess As ProcessItem In List
                If objProcess.ID = intProcessId Then
                    Return objProcess
                End If
            Next

            'If no process exists with the given ID
            'return a null value
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Unlike the drive list there is no fallback query, so any error leaves the constructor. NULL
    ''' columns become -1 or an empty string.
    ''' </summary>
    Private Sub CreateCollection()
        'get list of processes from server
        'and build collection object with it
        For Each objRow As DataRow In _
            Me.Server.Query.ExecuteDataSelect("EXEC master..xp_sqlm_processlist", 60, "", True, Nothing).Rows
            Add( _
                IgnoreNullInteger(objRow("ProcessID"), -1), _
                LTrim(RTrim(IgnoreNullString(objRow("FileName"), ""))), _
                LTrim(RTrim(IgnoreNullString(objRow("FullPath"), ""))), _
                IgnoreNullLong(objRow("MemoryUsage"), -1) _
            )
        Next
    End Sub

    ''' <summary>
    ''' Each item gets this collection's server, and its CpuUsage later calls through it.
    ''' </summary>
    Private Sub Add( _
                    ByVal intProcessId As Integer, _
                    ByVal strFileName As String, _
                    ByVal strFullPath As String, _
                    ByVal lngMemoryUsage As Long _
                )
        'Add an item to our collection
        'items should only be added at time of class creation
        List.Add(New ProcessItem(Me.Server, intProcessId, strFileName, strFullPath, lngMemoryUsage))
    End Sub

End Class
