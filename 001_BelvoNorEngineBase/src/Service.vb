' Wraps one Windows service on the SQL Server machine, known by its trimmed, upper-cased name, and
' reads or changes it through the owning server object. Start, Stop and PauseContinue first try
' the SQL extended procedure xp_servicecontrol and fall back to a .NET ServiceController on the
' server's machine. Each of them writes an audit entry that names the path that worked. Status
' tries three sources in turn: xp_servicecontrol QUERYSTATE, the xp_sqlm_enum_services list, then
' a ServiceControllerCache read on a background thread. The logon account and the start mode come
' from the service's registry key, and the display name comes from SQL; each is cached after its
' first successful read.
Imports Microsoft.VisualBasic
Imports System.ServiceProcess

Public Class Service

  Private m_objServer As SQLServerBASE
  Public ReadOnly Property Server() As SQLServerBASE
    Get
      Return m_objServer
    End Get
  End Property

  Dim m_strServiceName As String

  ''' <summary>
  ''' The name is trimmed and upper-cased once here, so every comparison and SQL literal built from
  ''' Name sees the same form; for example, " SqlAgent$Inst " becomes "SQLAGENT$INST".
  ''' </summary>
  Public Sub New(ByRef objServer As SQLServerBASE, _
                 ByVal strServiceName As String)

    m_objServer = objServer
    m_strServiceName = Trim(strServiceName).ToUpper

  End Sub

  ''' <summary>
  ''' The agent's service name depends on the instance. A default instance, whose instance name is
  ''' empty, uses SQLSERVERAGENT, and a named instance INST uses SQLAGENT$INST. Comparing against
  ''' Name works because Name is already upper-cased.
  ''' </summary>
  Public ReadOnly Property IsSqlAgent() As Boolean
    Get
      If Server.SQLInstanceName = "" Then
        If Name = "SQLSERVERAGENT" Then Return True Else Return False
      Else
        If Name = "SQLAGENT$" & Server.SQLInstanceName.ToUpper Then Return True Else Return False
      End If

    End Get
  End Property

  Public ReadOnly Property Name() As String
    Get

      Return m_strServiceName

    End Get

  End Property

  Dim m_strSecurity As String
  Dim m_enuStartup As ServiceProcess.ServiceStartMode
  ''' <summary>
  ''' This one flag covers both Security and Startup, because LoadServiceValues loads them together;
  ''' the first getter call of either one fills both.
  ''' </summary>
  Dim m_bolServiceValuesCache As Boolean = False

  ''' <summary>
  ''' Reads ObjectName (the account the service logs on as) and Start (its start mode) from the
  ''' service's key under HKEY_LOCAL_MACHINE. On any failure it stores an empty account and Disabled
  ''' but leaves the cache flag False, so the next getter call tries the read again.
  ''' </summary>
  Private Sub LoadServiceValues()

    Try

      m_strSecurity = Server.RegistryGetValue("SYSTEM\CurrentControlSet\Services\" & Name, "ObjectName", Microsoft.Win32.RegistryHive.LocalMachine, False)
      ' The integer in the Start value maps directly onto ServiceStartMode; for example, 2 is
      ' Automatic, 3 is Manual and 4 is Disabled.
      m_enuStartup = CType(CInt(Server.RegistryGetValue("SYSTEM\CurrentControlSet\Services\" & Name, "Start", Microsoft.Win32.RegistryHive.LocalMachine, False)), ServiceProcess.ServiceStartMode)
      m_bolServiceValuesCache = True

    Catch ex As Exception

      m_strSecurity = ""
      m_enuStartup = ServiceProcess.ServiceStartMode.Disabled
      m_bolServiceValuesCache = False

    End Try

  End Sub

  Dim m_strDescription As String
  Dim m_bolDescriptionCache As Boolean

  ''' <summary>
  ''' The display name is looked up by copying xp_sqlm_enum_services into a temp table and filtering
  ''' on the upper-cased service name, and a null result becomes an empty string. A failed query
  ''' leaves the cache flag False, so the next read retries; meanwhile the last stored value is
  ''' returned, which is Nothing before any success.
  ''' </summary>
  Public ReadOnly Property Description() As String
    Get

      If m_bolDescriptionCache = False Then

        Try

          Dim strSQL As String
          strSQL = "CREATE TABLE #tblServices ([ServiceName] nvarchar(128), [DisplayName] nvarchar(512), [CurrentState] int) " & vbNewLine & _
                   "INSERT INTO #tblServices EXEC master..xp_sqlm_enum_services " & vbNewLine & _
                   "SELECT TOP 1 [DisplayName] FROM #tblServices WHERE UPPER([ServiceName]) = N'" & Replace(Trim(Name).ToUpper, "'", "''") & "' " & vbNewLine & _
                   "DROP TABLE #tblServices"
          m_strDescription = IgnoreNullString(Server.Query.ExecuteScalar(strSQL, 60, True, "", True, Nothing), "")
          m_bolDescriptionCache = True

        Catch ex As Exception

          m_bolDescriptionCache = False

        End Try

      End If

      Return m_strDescription

    End Get
  End Property

  Public Property Startup() As ServiceProcess.ServiceStartMode
    Get

      If m_bolServiceValuesCache = False Then LoadServiceValues()

      Return m_enuStartup

    End Get
    Set(ByVal enuStartup As ServiceProcess.ServiceStartMode)

      ' The registry write happens first, so the cached field and the audit entry are updated only
      ' when the write did not throw. The new mode is stored as a DWORD in the Start value.
      Server.RegistrySetValue("SYSTEM\CurrentControlSet\Services\" & Name, "Start", CType(enuStartup, [Enum]), Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryValueKind.DWord, False)

      m_enuStartup = enuStartup
      Server.Audit("Server Services", "Service [Startup] changed", "Service [" & Name & "] StartUp changed to [" & enuStartup.ToString & "]", "", Name)

    End Set
  End Property

  Public ReadOnly Property Security() As String
    Get

      If m_bolServiceValuesCache = False Then LoadServiceValues()

      Return m_strSecurity

    End Get
  End Property

  ''' <summary>
  ''' Returns True when either control path succeeds. The Express check for the agent comes before
  ''' the privilege check, so on Express the agent returns False, or throws when asked to, without
  ''' any privilege check. A failure in ValidateSecurity is not caught here.
  ''' </summary>
  Public Function Start(Optional ByVal bolThrowExceptionOnFailure As Boolean = False) As Boolean

    If IsSqlAgent And Server.IsEditionSqlExpress Then
      If bolThrowExceptionOnFailure Then Throw New Exception("SQL Server Agent service is not available with SQL Server Express edition")
      Return False
    End If

    Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

    ' The first path runs xp_servicecontrol over the SQL connection. Any exception in this block,
    ' from the query or from the audit call, sends control to the ServiceController path.
    Try

      Server.Query.ExecuteNonQuery("EXEC master..xp_servicecontrol N'START', N'" & Replace(Name, "'", "''") & "'", 60, "", Nothing)
      Server.Audit("Server Services", "Service started", "Service [" & Name & "] was started using ""xp_servicecontrol""", "", Name)
      Return True

    Catch ex As Exception

      Try

        ' The second path uses a ServiceController on the machine named by MachineNameDataSource.
        ' Start only sends the request and does not wait for the service to reach Running.
        Using srvController As New ServiceProcess.ServiceController(Name, Server.MachineNameDataSource)
          srvController.Start()
          Server.Audit("Server Services", "Service started", "Service [" & Name & "] was started using "".NET""", "", Name)
          Return True
        End Using

      Catch ex1 As Exception
        ' Any failure, "not installed" included, is rethrown when bolThrowExceptionOnFailure is
        ' set, and otherwise returns False.
        If bolThrowExceptionOnFailure Then Throw
        Return False
      End Try

    End Try

  End Function

  ''' <summary>
  ''' Each overload that takes an Object ignores objParam and calls the Boolean version with
  ''' bolThrowExceptionOnFailure set to True, so failures surface as exceptions instead of a False
  ''' result.
  ''' </summary>
  Public Sub [Stop](ByVal objParam As Object)
    Me.Stop(True)
  End Sub

  Public Sub Start(ByVal objParam As Object)
    Me.Start(True)
  End Sub

  Public Sub PauseContinue(ByVal objParam As Object)
    Me.PauseContinue(True)
  End Sub

  ''' <summary>
  ''' Follows the same order as Start: the Express check for the agent, the privilege check,
  ''' xp_servicecontrol STOP, then ServiceController.Stop as the fallback.
  ''' </summary>
  Public Function [Stop](Optional ByVal bolThrowExceptionOnFailure As Boolean = False) As Boolean

    If IsSqlAgent And Server.IsEditionSqlExpress Then
      If bolThrowExceptionOnFailure Then Throw New Exception("SQL Server Agent service is not available with SQL Server Express edition")
      Return False
    End If

    Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

    Try

      Server.Query.ExecuteNonQuery("EXEC master..xp_servicecontrol N'STOP', N'" & Replace(Name, "'", "''") & "'", 60, "", Nothing)
      Server.Audit("Server Services", "Service stopped", "Service [" & Name & "] was stopped using ""xp_servicecontrol""", "", Name)
      Return True

    Catch ex As Exception

      Try

        Using srvController As New ServiceProcess.ServiceController(Name, Server.MachineNameDataSource)
          srvController.Stop()
          Server.Audit("Server Services", "Service stopped", "Service [" & Name & "] was stopped using "".NET""", "", Name)
          Return True
        End Using

      Catch ex1 As Exception
        If bolThrowExceptionOnFailure Then Throw
        Return False
      End Try

    End Try

  End Function

  ''' <summary>
  ''' Works as a toggle: when Status reports Paused it sends CONTINUE, and otherwise it sends PAUSE,
  ''' so a Running service is paused and a Paused one resumes. An exception from Status inside the
  ''' first block also leads to the fallback, which calls Status again.
  ''' </summary>
  Public Function PauseContinue(Optional ByVal bolThrowExceptionOnFailure As Boolean = False) As Boolean

    If IsSqlAgent And Server.IsEditionSqlExpress Then
      If bolThrowExceptionOnFailure Then Throw New Exception("SQL Server Agent service is not available with SQL Server Express edition")
      Return False
    End If

    Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

    Try

      If Status() = ServiceProcess.ServiceControllerStatus.Paused Then
        Server.Query.ExecuteNonQuery("EXEC master..xp_servicecontrol N'CONTINUE', N'" & Replace(Name, "'", "''") & "'", 60, "", Nothing)
        Server.Audit("Server Services", "Service continued", "Service [" & Name & "] was continued using ""xp_servicecontrol""", "", Name)
      Else
        Server.Query.ExecuteNonQuery("EXEC master..xp_servicecontrol N'PAUSE', N'" & Replace(Name, "'", "''") & "'", 60, "", Nothing)
        Server.Audit("Server Services", "Service paused", "Service [" & Name & "] was paused using ""xp_servicecontrol""", "", Name)
      End If

      Return True

    Catch ex As Exception

      Try

        Using srvController As New ServiceProcess.ServiceController(Name, Server.MachineNameDataSource)

          If Status() = ServiceProcess.ServiceControllerStatus.Paused Then
            srvController.Continue()
            Server.Audit("Server Services", "Service continued", "Service [" & Name & "] was continued using "".NET""", "", Name)
            Return True
          Else
            srvController.Pause()
            Server.Audit("Server Services", "Service paused", "Service [" & Name & "] was paused using "".NET""", "", Name)
            Return True
          End If
        End Using

      Catch ex1 As Exception
        If bolThrowExceptionOnFailure Then Throw
        Return False
      End Try

    End Try

  End Function

  ''' <summary>
  ''' Tries three sources in order, and each one is used only when the one before it threw.
  ''' </summary>
  Public Function Status() As ServiceControllerStatus
    If IsSqlAgent And Server.IsEditionSqlExpress Then Throw New Exception("SQL Server Agent service is not available with SQL Server Express edition")

    Try

      Dim strNetSQL As String = ""
      Dim strNetResult As String = ""
      strNetSQL = "EXEC master..xp_servicecontrol N'QUERYSTATE', N'" & Replace(Name, "'", "''") & "'"
      ' The QUERYSTATE text has its dots removed and is upper-cased, so "Running." becomes
      ' "RUNNING". If the result is Nothing, the ToString call throws, which also moves on to the
      ' fallbacks.
      strNetResult = Server.Query.ExecuteScalar(strNetSQL, 60, True, "", True, Nothing).ToString.Replace(".", "").ToUpper

      Select Case strNetResult.ToUpper
        Case "CONTINUEPENDING", "CONTINUEPENDING."
          Return ServiceProcess.ServiceControllerStatus.ContinuePending

        Case "PAUSED", "PAUSED."
          Return ServiceProcess.ServiceControllerStatus.Paused

        Case "PAUSEPENDING", "PAUSEPENDING."
          Return ServiceProcess.ServiceControllerStatus.PausePending

        Case "RUNNING", "RUNNING."
          Return ServiceProcess.ServiceControllerStatus.Running

        Case "STARTPENDING", "STARTPENDING."
          Return ServiceProcess.ServiceControllerStatus.StartPending

        Case "STOPPED", "STOPPED."
          Return ServiceProcess.ServiceControllerStatus.Stopped

        Case "STOPPENDING", "STOPPENDING."
          Return ServiceProcess.ServiceControllerStatus.StopPending

        ' Text outside this list counts as a failure of this source, so the enum_services query is
        ' tried next.
        Case Else
          Throw New Exception("Invalid status value")

      End Select

    Catch ex As Exception

      ' An InvalidOperationException whose base message says the service is not installed is
      ' rethrown at once and skips the fallbacks; any other failure goes on to the next source.
      If ex.GetType Is GetType(InvalidOperationException) Then
        If ex.GetBaseException.Message = "The specified service does not exist as an installed service" Then
          Throw ex
        End If
      End If

      Try

        'Second Chance: Try to read status by SQL engine
        Dim strSQL As String = ""
        strSQL = "CREATE TABLE #tblServices ([ServiceName] nvarchar(128), [DisplayName] nvarchar(512), [CurrentState] int) " & vbNewLine & _
                 "INSERT INTO #tblServices EXEC master..xp_sqlm_enum_services " & vbNewLine & _
                 "SELECT TOP 1 [CurrentState] FROM #tblServices WHERE UPPER([ServiceName]) = N'" & Replace(Trim(Name).ToUpper, "'", "''") & "' " & vbNewLine & _
                 "DROP TABLE #tblServices"
        ' CurrentState is cast straight to ServiceControllerStatus, whose values follow the
        ' Windows service state codes; for example, 1 is Stopped, 4 is Running and 7 is Paused.
        Return CType(CInt(Server.Query.ExecuteScalar(strSQL, 60, True, "", True, Nothing)), ServiceProcess.ServiceControllerStatus)

      Catch ex1 As Exception

        'Last Chance, Try .NET to read this service status
        Try

          ' Reads the status on a separate thread with a limit of two seconds, so this call waits
          ' only about that long for a result.
          Dim objServiceAsyncReader As New ServiceControllerCache(Name, Server.MachineNameDataSource, 2) 'extra thread that check the service status
          Dim strError As String

          strError = objServiceAsyncReader.WaitForStatus

          If strError = "" Then
            Return objServiceAsyncReader.Status
          Else
            Throw New Exception(strError)
          End If

        Catch ex2 As Exception
          ' Whatever fails here, the message reported comes from the enum_services attempt (ex1),
          ' not from this last attempt.
          Throw New Exception("Unable to read service status. " & ex1.Message)
        End Try

      End Try

    End Try

  End Function

  ''' <summary>
  ''' A service counts as existing when any status source returns a value. Every exception,
  ''' including the one for the agent on Express, gives False.
  ''' </summary>
  Public Function Exists() As Boolean

    Try
      Status()
      Return True
    Catch ex As Exception
      Return False
    End Try

  End Function

End Class
