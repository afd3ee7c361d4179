''' <summary>
''' Runs one of three login jobs as a step-by-step progress action and picks the job in
''' StartExecution from which constructor filled the fields. Given server names, it adds each SQL
''' Server to the repository. For each one it connects, rejects duplicates or servers tied to
''' another repository, checks browsing rights, puts the server in the in-memory Servers list, then
''' logs in and registers it, removing it from the list if that fails. Given no names, it either
''' performs the full repository login or logs in to one managed server through clsActionLogin. Each
''' step is bracketed by Start and Finish, and an error that escapes is kept for LoginException.
''' </summary>
Public Class frmActionMainLogin
    Inherits ezmsActionBase

    Private m_strEncryptionKey As String = "<encryption-key>"
    ''' <summary>
    ''' Set only by the login constructor; StartExecution checks it to choose between the repository
    ''' login and a single-server login.
    ''' </summary>
    Private m_objServer As BelvoNor.Engine.Pro.SQLServer
    ''' <summary>
    ''' Holds the names of the servers to add. If it has any items, StartExecution runs
    ''' SQLManageAddServer instead of a login.
    ''' </summary>
    Private m_colServerName As Collection
    Private m_bolSqlAuthenticatoin As Boolean
    Private m_strUserName As String
    Private m_strPassword As String
    Private m_bolUseOleDb As Boolean
    Private m_strServerGroupName As String
    Private m_strLoginException As String

#Region "Properties"

#Region "Server"

    Private ReadOnly Property Server() As BelvoNor.Engine.Pro.SQLServer
        Get
            Server = m_objServer
        End Get
    End Property

#End Region

#Region "ServerCollection"

    ''' <summary>
    ''' Creates an empty collection on first read, so Count and For Each also work when the
    ''' add-server constructor was not used or was passed Nothing. An empty collection means login
    ''' mode.
    ''' </summary>
    Private ReadOnly Property ServerCollection() As Microsoft.VisualBasic.Collection
        Get
            If m_colServerName Is Nothing Then
                m_colServerName = New Microsoft.VisualBasic.Collection
            End If
            ServerCollection = m_colServerName
        End Get
    End Property

#End Region

#Region "SqlAuthentication"

    Private ReadOnly Property SqlAuthentication() As Boolean
        Get
            SqlAuthentication = m_bolSqlAuthenticatoin
        End Get
    End Property

#End Region

#Region "UserName"

    Private ReadOnly Property UserName() As String
        Get
            UserName = m_strUserName
        End Get
    End Property

#End Region

#Region "Password"

    Private ReadOnly Property Password() As String
        Get
            Password = m_strPassword
        End Get
    End Property

#End Region

#Region "UseOleDb"

    Private ReadOnly Property UseOleDb() As Boolean
        Get
            UseOleDb = m_bolUseOleDb
        End Get
    End Property

#End Region

#Region "ServerGroupName"

    Private ReadOnly Property ServerGroupName() As String
        Get
            ServerGroupName = m_strServerGroupName
        End Get
    End Property

#End Region

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Login mode: keeps the given server, and the title passed on becomes the window text as "
    ''' Executing: " plus the action title.
    ''' </summary>
    Public Sub New(ByRef objServer As BelvoNor.Engine.Pro.SQLServer)
        Me.New("BelvoNor Pro Repository Login")

        m_objServer = objServer

    End Sub

    ''' <summary>
    ''' Add-server mode: every name in the collection is connected and registered with these same
    ''' credentials, OLE DB choice and server group.
    ''' </summary>
    Public Sub New(ByVal colServerName As Collection, ByVal bolSqlAuthentication As Boolean, ByVal strUserName As String, _
                    ByVal strPassword As String, ByVal bolUseOleDb As Boolean, ByVal strServerGroupName As String)
        Me.New("Add SQL Server To BelvoNor Pro Repository")

        Me.m_colServerName = colServerName
        Me.m_bolSqlAuthenticatoin = bolSqlAuthentication
        Me.m_strUserName = strUserName
        Me.m_strPassword = strPassword
        Me.m_bolUseOleDb = bolUseOleDb
        Me.m_strServerGroupName = strServerGroupName

    End Sub

    Public Sub New(Optional ByVal strMainTitle As String = "BelvoNor Pro Login")

        MyBase.New(Nothing, strMainTitle, True, False, True)
        InitializeComponent()
        ' Turns off the runtime's cross-thread check on this form's controls, so progress steps
        ' can update it from the thread that runs StartExecution. The main page is still reached
        ' through Invoke.
        CheckForIllegalCrossThreadCalls = False
        Me.Text = " Executing: " & Me.ActionTitle


    End Sub

#End Region

#Region "Helper Procedures"

#Region "SQLManageAddServer"

    ''' <summary>
    ''' The nested handlers keep each server separate: a failure marks that server's step as failed
    ''' and the loop moves on to the next name. Only errors outside the per-server handlers reach
    ''' the outer catch, which logs them and does not set LoginException.
    ''' </summary>
    Private Sub SQLManageAddServer()

        Dim strServerName As String
        Dim objServer As BelvoNor.Engine.Pro.SQLServer
        Dim strCurrentRepository As String

        Try
            For Each strServerName In ServerCollection

                Start("Connecting to server " & strServerName)
                Try
                    objServer = New BelvoNor.Engine.Pro.SQLServer(EnterpriseModule.Servers, strServerName, SqlAuthentication, _
                                        UserName, Password, False, True, UseOleDb, True, True, ServerGroupName, EnterpriseModule.AD)
                    Finish(True)
                    Start("Checking if the server already exists")
                    Try
                        ' The duplicate check uses objServer.Name, the name the connected object
                        ' reports, not strServerName as written in the list.
                        If EnterpriseModule.Servers Is Nothing Then
                            Throw New Exception("Unable to read servers list")
                        ElseIf EnterpriseModule.Servers.Servers.ContainsKey(objServer.Name) Then
                            Throw New Exception("Server '" & objServer.Name & "' is already registered with this repository")
                        Else
                            Finish(True)

                            'Check if this server is registered with a different repository'
                            Try
                                Start("Check for previous BelvoNor Pro configurations on server " & objServer.Name)
                                ' Only a server with a database keyed "sqlmanage" can hold an
                                ' earlier configuration. strCurrentRepository is reset here so one
                                ' server's value does not carry over to the next.
                                If objServer.Databases.ContainsKey("sqlmanage") Then
                                    strCurrentRepository = ""
                                    Try
                                        ' If the details cannot be read, the value stays empty and
                                        ' the server is let through.
                                        If objServer.SQLManage.HasServerDetails Then
                                            strCurrentRepository = objServer.SQLManage.ServerDetails.RepositoryServer
                                        End If
                                    Catch ex As Exception
                                        'do nothing, database could not be accessed properly
                                    End Try
                                    ' For example, if the recorded repository is "A" and this
                                    ' repository's server is "B", the server is rejected. If the
                                    ' recorded value is "" or "B", it passes.
                                    If strCurrentRepository <> "" AndAlso strCurrentRepository <> EnterpriseModule.Servers.SqlManageServer.Name Then
                                        Throw New Exception("The server '" & objServer.Name & "' is already registered with a different repository (" & strCurrentRepository & _
                                                    "), a managed server cannot be managed by multiple repositories. Please unregister '" & objServer.Name & "' from the '" & strCurrentRepository & "'.")
                                    End If
                                End If
                                Finish(True)
                            Catch ex As Exception
                                Finish(False, ex.Message)
                                ' Rethrowing ends this server's processing; the handler around the
                                ' duplicate check catches it.
                                Throw ex
                            End Try

                            'Check if we have sufficient privileges to browse and read data'
                            Start("Validating security restrictions on server " & objServer.Name)
                            Try
                                ' The Boolean result is not examined here, so only an exception
                                ' from the check stops this server. The main login instead skips
                                ' servers for which the same call returns False.
                                EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityValidation.AllowBrowsing(objServer.Name, True)
                                Finish(True)
                            Catch ex As Exception
                                Finish(False, ex.Message)
                                Throw ex
                            End Try
                        End If

                        ' The server is added to the in-memory list before login. If login fails
                        ' or throws, or registration throws, it is removed again below so a later
                        ' attempt is not rejected as already registered.
                        EnterpriseModule.Servers.Add(objServer)
                        Try
                        ' Login reports its own progress steps on this form. Registration runs
                        ' only when login returns True.
                        If SQLManageServerLogin(objServer) Then
                            Start("Registering SQL Server " & objServer.Name & " to BelvoNor Pro")
                            Try
                                EnterpriseModule.Servers.SqlManageServer.SQLManage.RepositoryRegisteredServers.AddServer(objServer.Name, SqlAuthentication, _
                                    UserName, Password, 10, UseOleDb, ServerGroupName)
                                Finish(True)
                                ' The open page (the Dashboard, on a first start) is built again to
                                ' show the server, on the window's thread.
                                If GlobalMainPage IsNot Nothing Then GlobalMainPage.Invoke(New MethodInvoker(Sub() If GlobalMainPage.CurrentOpenMdi IsNot Nothing Then GlobalMainPage.CurrentOpenMdi.ForceRefresh()))
                            Catch ex As Exception
                                Finish(False, ex.Message)
                                Throw ex
                            End Try
                        Else
                            ' A login that returns False is not an exception, so the in-memory
                            ' entry is removed here rather than in the Catch below.
                            If EnterpriseModule.Servers.Servers.ContainsKey(objServer.Name) Then
                                EnterpriseModule.Servers.Servers.Remove(objServer.Name)
                            End If
                        End If
                        Catch ex As Exception
                            ' Covers exceptions from login or registration. The entry is removed
                            ' before rethrowing, and the handler further out then marks the step
                            ' as failed.
                            If EnterpriseModule.Servers.Servers.ContainsKey(objServer.Name) Then
                                EnterpriseModule.Servers.Servers.Remove(objServer.Name)
                            End If
                            Throw ex
                        End Try
                    Catch ex As Exception
                        Finish(False, ex.Message)
                    End Try
                Catch ex As Exception
                    Finish(False, ex.Message)
                End Try

            Next strServerName

        Catch ex As Exception
            ' Logged with the form's type and method name only; the error is not copied to
            ' m_strLoginException.
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

#End Region

#Region "SQLManageServerLogin"

    Private Function SQLManageServerLogin(ByRef objServer As BelvoNor.Engine.Pro.SQLServer) As Boolean

        ' A new clsActionLogin is built for each call, with this form passed in to receive the
        ' progress steps.
        SQLManageServerLogin = (New clsActionLogin(objServer)).Login(Me)

    End Function

#End Region

#Region "SQLManageMainLogin"

    ''' <summary>
    ''' Repository login: connects to the repository server, verifies or creates the repository
    ''' (clsActionLogin.Login), loads the servers registered in it into the Servers collection (only
    ''' those the user may browse; each one's own login runs afterwards, silently) and applies the
    ''' user's security restrictions to the main page. Anything that leaves no usable repository
    ''' throws, and StartExecution turns it into LoginException.
    ''' </summary>
    Private Sub SQLManageMainLogin()

        Start("Connecting to repository server " & Server.Name)
        ' The throw leaves this step open. StartExecution's catch closes it with Finish(False) and
        ' the message.
        If Not Server.IsConnected Then Throw New Exception("Unable to establish connection to the repository server " & Server.Name)
        Finish(True)

        If Not (New clsActionLogin(Server)).Login(Me) Then
            Throw New Exception("The BelvoNor Pro repository on server " & Server.Name & " could not be verified")
        End If

        For Each objRegisteredServer As BelvoNor.Engine.Pro.SQLManageRegisteredServer In Server.SQLManage.RepositoryRegisteredServers
            Start("Loading registered server " & objRegisteredServer.ServerName)
            Try
                ' A server denied by the security roles is finished as a success with a note, so
                ' skipping it does not count as a failure.
                If Not Server.SQLManage.SecurityValidation.AllowBrowsing(objRegisteredServer.ServerName, False) Then
                    Finish(True, "Server '" & objRegisteredServer.ServerName & "' is not allowed by your security roles and was skipped")
                Else
                    ' An empty status means the server answered; otherwise it is kept, disconnected.
                    Dim strStatus As String = EnterpriseModule.Servers.Add(objRegisteredServer.ServerName, objRegisteredServer.SqlAuthentication, objRegisteredServer.UserName, _
                        objRegisteredServer.Password, objRegisteredServer.UseOleDb, objRegisteredServer.ServerGroupName, EnterpriseModule.AD)
                    ' For example, a status of "" finishes the step as a success. A status of
                    ' "timeout" would finish it as a failure with that text as the message.
                    Finish(strStatus = "", strStatus)
                End If
            Catch ex As Exception
                ' An error while loading one registered server is reported and the loop continues;
                ' it does not make the repository login fail.
                Finish(False, ex.Message)
            End Try
        Next

        Start("Loading security settings")
        ' The restrictions are applied on the main page's own thread through Invoke, and only when
        ' a main page exists.
        If GlobalMainPage IsNot Nothing Then GlobalMainPage.Invoke(New MethodInvoker(AddressOf GlobalMainPage.LoadSecurityRestrictions))
        Finish(True)

    End Sub

#End Region

#End Region

#Region "StartExecution"


    ''' <summary>
    ''' Mode choice: if there are names, servers are added. Otherwise, when Server is Nothing or is
    ''' the repository server, the full repository login runs; any other server gets a single-server
    ''' login. FinishAll in Finally runs whether or not a step throws.
    ''' </summary>
    Protected Overrides Sub StartExecution()

        Try
            StartAll()
            If ServerCollection.Count = 0 Then
                If Server Is Nothing Then
                    SQLManageMainLogin()
                ElseIf Server.SQLManage.IsSQLManageServer Then
                    SQLManageMainLogin()
                Else
                    SQLManageServerLogin(Server)
                End If
            Else
                SQLManageAddServer()
            End If
        Catch ex As Exception
            Finish(False, ex.Message)
            ' Only exceptions that escape the chosen routine are stored here. Per-server failures
            ' handled inside the routines leave this field unchanged.
            m_strLoginException = ex.Message
        Finally
            FinishAll()
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Stays Nothing unless an exception escaped StartExecution. Callers can read it after the
    ''' action ends to tell whether the login failed, and why.
    ''' </summary>
    Public ReadOnly Property LoginException() As String
        Get
            Return m_strLoginException
        End Get
    End Property

End Class
