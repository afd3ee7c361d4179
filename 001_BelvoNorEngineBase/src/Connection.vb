''' <summary>
''' Holds one server process as read at load time, with its SPID and descriptive fields, and exposes
''' two live actions against the server. Kill checks privileges and activation before asking the
''' server to end the process. LastCommand queries the process input buffer afresh on every read and
''' never caches the result.
''' </summary>
Public Class Connection

    Private m_objServer As SQLServerBASE
    Private m_intSpid As Integer
    Private m_strStatus As String
    Private m_strLoginame As String
    Private m_strHostName As String
    Private m_strDatabaseName As String
    Private m_strCommand As String

    Public Sub New(ByRef objServer As SQLServerBASE, ByVal intSpid As Integer, Optional ByVal strStatus As String = "", Optional ByVal strLoginame As String = "", Optional ByVal strHostName As String = "", Optional ByVal strDatabaseName As String = "", Optional ByVal strCommand As String = "")

        m_objServer = objServer
        m_intSpid = intSpid

        m_strStatus = strStatus
        m_strLoginame = strLoginame
        m_strHostName = strHostName
        m_strDatabaseName = strDatabaseName
        m_strCommand = strCommand

    End Sub

    Protected Overridable ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    Public ReadOnly Property SPID() As Integer
        Get
            Return m_intSpid
        End Get
    End Property

    Public ReadOnly Property Status() As String
        Get
            ' Trimmed so that status values compare equal without surrounding spaces, which
            ' CountStatus in the collection relies on.
            Return m_strStatus.Trim()
        End Get
    End Property

    Public ReadOnly Property Loginame() As String
        Get
            Return m_strLoginame
        End Get
    End Property

    Public ReadOnly Property HostName() As String
        Get
            Return m_strHostName
        End Get
    End Property

    Public ReadOnly Property DatabaseName() As String
        Get
            Return m_strDatabaseName
        End Get
    End Property

    Public ReadOnly Property Command() As String
        Get
            Return m_strCommand
        End Get
    End Property

    Public Overridable Sub Kill(ByVal objParam As Object)
        ' The argument is not used; this overload forwards to the parameterless Kill.
        Kill()
    End Sub

    ''' <summary>
    ''' Order matters here. The privilege check for database or server administrators runs first,
    ''' then the activation check, and only after both is the SPID passed to KillProcessSecure.
    ''' </summary>
    Public Overridable Sub Kill()
        'Generic sub
        Server.ValidateSecurityArray(New PrivilegesBASE.PrivilegesEnum() {PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, PrivilegesBASE.PrivilegesEnum.ServerAdministrator})
        Server.VerifyActivation()
        Server.KillProcessSecure(SPID)
    End Sub

    Public ReadOnly Property LastCommand() As String
        Get
            Try
                'Returns the last SQL command executed on the connection
                Dim strSQL As String = ""
                ' SPID is an integer, so it is concatenated without quoting.
                strSQL = "DBCC INPUTBUFFER(" & SPID & ")"
                ' Only the first row is read. No rows, or any error during the query, yields an
                ' empty string instead of an exception.
                For Each objRow As DataRow In Server.Query.ExecuteDataSelect(strSQL, 60, "", True, Nothing).Rows
                    Return IgnoreNullString(objRow("EventInfo"), "")
                Next
                Return ""
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

End Class
