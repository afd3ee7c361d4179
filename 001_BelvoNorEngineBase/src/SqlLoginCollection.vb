''' <summary>
''' Logins are read once at construction. Add is private, so the contents come only from the
''' server query.
''' </summary>
Public Class SqlLoginCollection
    Inherits CollectionBase

    Private m_objServer As SQLServerBASE

    Public Sub New(ByRef objServer As SQLServerBASE)
        m_objServer = objServer
        CreateCollection()
    End Sub

    ''' <summary>
    ''' Internal function that returns an instance 
    ''' to the parent server
    ''' </summary>
    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    ''' <summary>
    ''' this property allows you to extract a login by its name
    ''' </summary>
    Public Default ReadOnly Property Login(ByVal StrLoginName As String) As SqlLogin
        Get
            ' The first exact name match wins, and Nothing is returned when none matches.
            For Each objLogin As SqlLogin In List
                If objLogin.Name = StrLoginName Then
                    Return objLogin
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Retrieves all logins that have access
    ''' </summary>
    Private Sub CreateCollection()
        ' Windows groups and logins without access are excluded, as is the Agent signing
        ' certificate login. Rows are sorted by name, so the list is in name order. A NULL
        ' dbname becomes an empty string.
        With Server.Query.ExecuteDataSelect("SELECT * FROM master..syslogins WHERE isntgroup = 0 AND hasaccess = 1 AND [name] <> N'##MS_AgentSigningCertificate##' ORDER BY [name] ASC", 60, "", True, Nothing)
            For Each MyRow As DataRow In .Rows
                Add(IgnoreNullString(MyRow("name"), ""), IgnoreNullString(MyRow("dbname"), ""), IgnoreNullBoolean(MyRow("sysadmin"), False))
            Next
        End With
    End Sub

    ''' <summary>
    ''' this procedure adds a login to the collection
    ''' </summary>
    Private Sub Add(ByVal strName As String, ByVal strDefaultDatabase As String, ByVal bolIsSysAdmin As Boolean)
        List.Add(New SqlLogin(Server, strName, strDefaultDatabase, bolIsSysAdmin))
    End Sub

End Class
