''' <summary>
''' Snapshots the server's processes from master..sysprocesses joined to sysdatabases, optionally
''' for a single database, as Connection objects. The constructors that take a server run
''' CreateCollection immediately, which queries and hands each row to the private Add. The
''' parameterless constructor leaves the list empty with no server. Lookups and counts then work
''' only on that snapshot.
''' </summary>
Public Class ConnectionCollection
    Inherits CollectionBase

    Private m_objServer As SQLServerBASE
    Private m_strDatabaseName As String = ""

    ''' <summary>
    ''' No query runs here and Server stays Nothing, so the instance remains empty.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByRef objServer As SQLServerBASE)

        m_objServer = objServer
        CreateCollection()

    End Sub

    Public Sub New(ByRef objServer As SQLServerBASE, ByVal strDatabaseName As String)

        m_objServer = objServer
        m_strDatabaseName = strDatabaseName
        CreateCollection()

    End Sub

    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    Private ReadOnly Property DatabaseName() As String
        Get
            Return m_strDatabaseName
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when no process has that SPID, so callers must check the result before using
    ''' it.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal intSPID As Integer) As Connection
        Get
            Dim objConnection As Connection

            For Each objConnection In List
                If objConnection.SPID = intSPID Then
                    Return objConnection
                End If
            Next

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Compares against the trimmed Status, so an argument with padding, such as "sleeping ",
    ''' counts nothing.
    ''' </summary>
    Public Function CountStatus(ByVal strStatus As String) As Integer
        Dim intCount As Integer = 0
        Dim objConnection As Connection
        For Each objConnection In List
            If objConnection.Status = strStatus Then
                intCount = intCount + 1
            End If
        Next
        Return intCount
    End Function

    Private Sub CreateCollection()

        Dim strSQL As String = ""

        ' The inner join drops processes whose dbid has no row in sysdatabases.
        strSQL = "SELECT " & _
        "sys.[spid], " & _
        "sys.[status], " & _
        "sys.[loginame], " & _
        "sys.[hostname], " & _
        "sys.[cmd], " & _
        "sdb.[name] " & _
        "FROM master..sysprocesses sys " & _
        " INNER JOIN master..sysdatabases sdb ON sys.dbid = sdb.dbid"

        ' An empty name lists processes of every database. Quotes are doubled to keep the name
        ' inside the literal.
        If DatabaseName <> "" Then
            strSQL = strSQL & " WHERE sdb.[name] = N'" & Replace(DatabaseName, "'", "''") & "'"
        End If

        Dim objRow As DataRow
        For Each objRow In Server.Query.ExecuteDataSelect(strSQL, 60, "", True, Nothing).Rows
            ' spid is cast directly with no null default, unlike the text columns, which fall back
            ' to empty strings.
            Add(CType(objRow("spid"), Integer), IgnoreNullString(objRow("status"), ""), IgnoreNullString(objRow("loginame"), ""), IgnoreNullString(objRow("hostname"), ""), IgnoreNullString(objRow("name"), ""), IgnoreNullString(objRow("cmd"), ""))
        Next
    End Sub

    Private Sub Add(ByVal intSpid As Integer, Optional ByVal strStatus As String = "", Optional ByVal strLoginame As String = "", Optional ByVal strHostName As String = "", Optional ByVal strDatabaseName As String = "", Optional ByVal strCommand As String = "")
        List.Add(New Connection(Server, intSpid, strStatus, strLoginame, strHostName, strDatabaseName, strCommand))
    End Sub
End Class
