' Builds a list of Service objects for one server from the rows of xp_sqlm_enum_services. The list
' can be limited to one status, to the services tied to SQL Server, or to both. The filtering
' constructor builds and runs the query at once through CreateCollection, which wraps the
' ServiceName of each row in a Service bound to the same server object. Items can be fetched by
' position or by name, ignoring case.
Imports Microsoft.Win32
Imports System.ServiceProcess

Public Class ServiceCollection
    Inherits CollectionBase

  ''' <summary>
  ''' Creates an empty list with no server. Only the public Add(Service) can fill it, because the
  ''' private Add(String) needs Server.
  ''' </summary>
  Public Sub New()

  End Sub

  Public Sub New(ByVal objService As Service)

    Add(objService)

  End Sub

  Private m_objServer As SQLServerBASE
  Private ReadOnly Property Server() As SQLServerBASE
    Get
      Return m_objServer
    End Get
  End Property

  Private m_bolFilterSqlRelated As Boolean
  Private m_strFilterStatus As String

  Public Sub New(ByRef objServer As SQLServerBASE, ByVal bolFilterSqlRelated As Boolean, ByVal strFilterStatus As String)

    m_objServer = objServer
    m_bolFilterSqlRelated = bolFilterSqlRelated
    m_strFilterStatus = strFilterStatus
    CreateCollection()

  End Sub

  Default Public ReadOnly Property Item(ByVal intIndex As Integer) As Service
    Get

      Return CType(List.Item(intIndex), Service)

    End Get
  End Property

  ''' <summary>
  ''' A linear search that ignores case. It returns Nothing when no item has the name, and the first
  ''' match when names repeat.
  ''' </summary>
  Default Public ReadOnly Property Item(ByVal strServiceName As String) As Service
    Get

      For Each objItem As Service In List
        If objItem.Name.ToUpper = strServiceName.ToUpper Then
          Return objItem
        End If
      Next

      Return Nothing

    End Get
  End Property

  Private Sub CreateCollection()

    Dim strSQL As String = ""

    ' With no filters, the rows of the procedure are used directly. Otherwise they go through a
    ' temp table so that a WHERE clause can be appended.
    If m_bolFilterSqlRelated = False And m_strFilterStatus = "" Then

      strSQL = "EXEC master..xp_sqlm_enum_services"

    Else

      strSQL = "CREATE TABLE #tblServices ([ServiceName] nvarchar(128), [DisplayName] nvarchar(512), [CurrentState] int) " & vbNewLine & _
               "INSERT INTO #tblServices EXEC master..xp_sqlm_enum_services " & vbNewLine & _
               "SELECT * FROM #tblServices WHERE "

      If m_strFilterStatus <> "" Then
        Dim intStatus As Integer = 0

        ' The status name must match exactly, including case; for example, "Running" gives 4. Any
        ' other non-empty text gives 0, which is not a ServiceControllerStatus value.
        Select Case m_strFilterStatus
          Case "ContinuePending" : intStatus = ServiceProcess.ServiceControllerStatus.ContinuePending
          Case "Paused" : intStatus = ServiceProcess.ServiceControllerStatus.Paused
          Case "PausePending" : intStatus = ServiceProcess.ServiceControllerStatus.PausePending
          Case "Running" : intStatus = ServiceProcess.ServiceControllerStatus.Running
          Case "StartPending" : intStatus = ServiceProcess.ServiceControllerStatus.StartPending
          Case "Stopped" : intStatus = ServiceProcess.ServiceControllerStatus.Stopped
          Case "StopPending" : intStatus = ServiceProcess.ServiceControllerStatus.StopPending
          Case Else : intStatus = 0
        End Select

        strSQL &= "[CurrentState] = " & CStr(intStatus) & " "

      End If

      If m_bolFilterSqlRelated Then
        ' AND is added only when a status condition comes before it, which keeps the WHERE clause
        ' valid when either filter is used alone.
        If m_strFilterStatus <> "" Then strSQL &= "AND "

        ' The list combines the names of the server's engine, agent, OLAP, Reporting Services and
        ' full-text services with three fixed names. Each one is compared against
        ' UPPER([ServiceName]).
        strSQL &= "UPPER([ServiceName]) IN (N'" & _
                      Replace(Server.ServiceName.ToUpper, "'", "''") & "', N'" & _
                      Replace(Server.Agent.ServiceName, "'", "''") & "', N'" & _
                      "SQLBROWSER" & "', N'" & _
                      "SQLWRITER" & "', N'" & _
                      "MSDTSSERVER" & "', N'" & _
                      Replace(Server.OlapServiceName.ToString.ToUpper, "'", "''") & "', N'" & _
                      Replace(Server.ReportingServicesServiceName.ToUpper, "'", "''") & "', N'" & _
                      Replace(Server.FullTextSearchServiceName.ToUpper, "'", "''") & "') "
      End If

      strSQL &= vbNewLine & "DROP TABLE #tblServices"

    End If

    Dim oRow As DataRow
    ' Each row with a null or empty ServiceName is skipped.
    For Each oRow In Server.Query.ExecuteDataSelect(strSQL, 60, "", True, Nothing).Rows

      If IgnoreNullString(oRow("ServiceName"), "") <> "" Then Add(IgnoreNullString(oRow("ServiceName"), ""))

    Next

  End Sub

  ''' <summary>
  ''' Wraps a name in a Service bound to this collection's server.
  ''' </summary>
  Private Sub Add(ByVal strServiceName As String)

    List.Add(New Service(Server, strServiceName))

  End Sub

  Public Sub Add(ByVal objService As Service)

    List.Add(objService)

  End Sub

End Class
