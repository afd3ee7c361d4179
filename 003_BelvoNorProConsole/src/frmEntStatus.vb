' Builds a live HTML dashboard of SQL Server and database status inside an HTMLayout window.
' RefreshStatusObjects fills the current object list from the chosen StatusView and the global
' server tree. LoadHtmlView turns that list into empty placeholder divs and starts a worker
' thread, LoadHtmlViewAsync, which keeps refreshing each object's cache, renders it with the
' Server… and Database… HTML builders and hands the result to UpdateNode on the UI thread. Images
' in that HTML come back through HtmlWindow1_ResourceRequested, which serves embedded resources
' for 'res:' URLs and draws charts on the shared Chart for 'dyn:' URLs. Clicked links are
' dispatched by HtmlWindow1_LinkClicked, and the page is rebuilt on a view change only when
' SelectionChanged finds a different object list.
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base

''' <summary>
''' The form runs at most one refresh thread at a time, held in m_trdUpdate; LoadHtmlView and the
''' FormClosing handler are the only places that stop it.
''' </summary>
Public Class frmEntStatus

    ''' <summary>
    ''' Keeps LoadHtmlViewAsync looping. LoadHtmlView sets it False before aborting the old thread
    ''' and True again before starting the next one, and the worker's loop condition reads it once
    ''' per pass.
    ''' </summary>
    Private m_bolUpdateView As Boolean = False
    Private m_bolLoading As Boolean = True

    ''' <summary>
    ''' Background colours written by UpdateNode. Error and Disconnected both give a div the state
    ''' 'Error', so the errors button filters them together, but Disconnected uses the gray value,
    ''' so a server that cannot be reached still looks different from one that reports errors.
    ''' </summary>
    Private Const c_strStatusColorError As String = "orangered orangered white white"
    Private Const c_strStatusColorWarning As String = "gold gold white white"
    Private Const c_strStatusColorFail As String = "gray gray white white"
    Private Const c_strStatusColorOk As String = "white"
    ''' <summary>
    ''' The single refresh thread started by LoadHtmlView. It is aborted and replaced on every
    ''' reload and aborted when the form closes.
    ''' </summary>
    Private m_trdUpdate As System.Threading.Thread
    ''' <summary>
    ''' Pause in milliseconds between two elements after the first pass of LoadHtmlViewAsync.
    ''' UpdateInteval sets it from the refresh combo box to 100, 500, 1000 or 5000; the first pass
    ''' always uses a fixed 30 ms instead.
    ''' </summary>
    Private m_intInterval As Integer = 100

    ''' <summary>
    ''' Snapshot of the list shown by the last LoadHtmlView. SelectionChanged compares it with
    ''' m_arrCurrentlySelectedObjects, which RefreshStatusObjects rebuilds. Both lists hold
    ''' SQLServer or Database objects.
    ''' </summary>
    Private m_arrLastSelectedObjects As ArrayList
    Private m_arrCurrentlySelectedObjects As ArrayList
    ''' <summary>
    ''' One chart instance shared by every 'dyn:' image request. Each request sets its own chart
    ''' type and clears the series before drawing, but palette and size stay as the previous request
    ''' left them unless that request sets them again.
    ''' </summary>
    Private m_objChart As dotnetCHARTING.WinForms.Chart
    ''' <summary>
    ''' Starts as AllServers, so RefreshStatusObjects and the page title have a view to work from
    ''' even if the constructor stops before it assigns StatusView.
    ''' </summary>
    Private m_enuStatusView As StatusViewEnum = StatusViewEnum.AllServers

    ''' <summary>
    ''' Per-request scratch objects of HtmlWindow1_ResourceRequested: the bitmap to serve and the
    ''' stream it is encoded into. Both are disposed and set to Nothing once the bytes have been
    ''' handed to the HTML window, so nothing is kept between requests.
    ''' </summary>
    Private m_bmpImage As Bitmap
    Private m_memImage As System.IO.MemoryStream

    ''' <summary>
    ''' Creates the chart on first use. The constructor touches it first, so every later caller gets
    ''' that same configured instance.
    ''' </summary>
    Private ReadOnly Property Chart() As dotnetCHARTING.WinForms.Chart
        Get
            If m_objChart Is Nothing Then
                m_objChart = New dotnetCHARTING.WinForms.Chart
            End If
            Return m_objChart
        End Get
    End Property

    ''' <summary>
    ''' Setting the view also ticks the matching item of the view menu and unticks the other five.
    ''' For AllDatabases, which has no item here, all six are left unticked. RefreshStatusObjects
    ''' and GetHtmlHeaderText read the stored value.
    ''' </summary>
    Private Property StatusView() As StatusViewEnum
        Get
            Return m_enuStatusView
        End Get
        Set(ByVal value As StatusViewEnum)
            m_enuStatusView = value
            Select Case m_enuStatusView
                Case StatusViewEnum.AllServers
                    mnuViewAllServers.Checked = True
                    mnuViewServersOnServersGroup.Checked = False
                    mnuViewDatabasesOnServer.Checked = False
                    mnuViewDatabasesOnServersGroup.Checked = False
                    mnuViewSelectedServers.Checked = False
                    mnuViewSelectedDatabases.Checked = False
                Case StatusViewEnum.ServersOnServersGroup
                    mnuViewAllServers.Checked = False
                    mnuViewServersOnServersGroup.Checked = True
                    mnuViewDatabasesOnServer.Checked = False
                    mnuViewDatabasesOnServersGroup.Checked = False
                    mnuViewSelectedServers.Checked = False
                    mnuViewSelectedDatabases.Checked = False
                Case StatusViewEnum.AllDatabases
                    mnuViewAllServers.Checked = False
                    mnuViewServersOnServersGroup.Checked = False
                    mnuViewDatabasesOnServer.Checked = False
                    mnuViewDatabasesOnServersGroup.Checked = False
                    mnuViewSelectedServers.Checked = False
                    mnuViewSelectedDatabases.Checked = False
                Case StatusViewEnum.DatabasesOnServer
                    mnuViewAllServers.Checked = False
                    mnuViewServersOnServersGroup.Checked = False
                    mnuViewDatabasesOnServer.Checked = True
                    mnuViewDatabasesOnServersGroup.Checked = False
                    mnuViewSelectedServers.Checked = False
                    mnuViewSelectedDatabases.Checked = False
                Case StatusViewEnum.DatabasesOnServersGroup
                    mnuViewAllServers.Checked = False
                    mnuViewServersOnServersGroup.Checked = False
                    mnuViewDatabasesOnServer.Checked = False
                    mnuViewDatabasesOnServersGroup.Checked = True
                    mnuViewSelectedServers.Checked = False
                    mnuViewSelectedDatabases.Checked = False
                Case StatusViewEnum.SelectedServers
                    mnuViewAllServers.Checked = False
                    mnuViewServersOnServersGroup.Checked = False
                    mnuViewDatabasesOnServer.Checked = False
                    mnuViewDatabasesOnServersGroup.Checked = False
                    mnuViewSelectedServers.Checked = True
                    mnuViewSelectedDatabases.Checked = False
                Case StatusViewEnum.SelectedDatabases
                    mnuViewAllServers.Checked = False
                    mnuViewServersOnServersGroup.Checked = False
                    mnuViewDatabasesOnServer.Checked = False
                    mnuViewDatabasesOnServersGroup.Checked = False
                    mnuViewSelectedServers.Checked = False
                    mnuViewSelectedDatabases.Checked = True
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds m_arrCurrentlySelectedObjects for the current StatusView from EnterpriseModule and
    ''' the tree selection. Each branch that rebuilds assigns a new ArrayList instead of clearing
    ''' the old one. LoadHtmlView keeps a reference to the old list in m_arrLastSelectedObjects;
    ''' clearing would make both fields point at one list, and SelectionChanged would then never see
    ''' a change. Returns False only when an exception escapes a branch, after logging it; the list
    ''' may then be half built.
    ''' </summary>
    Private Function RefreshStatusObjects() As Boolean
        Try

            Select Case StatusView

                Case StatusViewEnum.AllServers
                    ''Retrieve all servers objects
                    m_arrCurrentlySelectedObjects = New ArrayList
                    ' Servers are taken in the order the Servers collection yields its values.
                    ' LoadHtmlView emits divs in list order, so this is also the order on the
                    ' page.
                    For Each Server As SQLServer In EnterpriseModule.Servers.Servers.Values
                        m_arrCurrentlySelectedObjects.Add(Server)
                    Next

                Case StatusViewEnum.SelectedServers
                    ''Retrieve selected server objects
                    m_arrCurrentlySelectedObjects = New ArrayList
                    ' Only tree selections whose item is exactly a SQLServer are kept. GetType Is
                    ' compares exact types, so a group or database selection, or an object of a
                    ' type derived from SQLServer, is skipped.
                    For Each ts As TreeSelection In EnterpriseModule.GlobalTreeServer.SelectedItems
                        If Not ts.ItemObject Is Nothing Then
                            If ts.ItemObject.GetType Is GetType(SQLServer) Then
                                m_arrCurrentlySelectedObjects.Add(ts.ItemObject)
                            End If
                        End If
                    Next

                ' Every server node of each selected item's group is added, even when the selected
                ' item is a single server or a database inside that group. Contains keeps an
                ' object from being added twice when several selections share a group; for
                ' example, two selected servers in group A list A's servers once.
                Case StatusViewEnum.ServersOnServersGroup
                    ''Retrieve server objects on selected servers group
                    m_arrCurrentlySelectedObjects = New ArrayList
                    For Each ts As TreeSelection In EnterpriseModule.GlobalTreeServer.SelectedItems
                        For Each ns As TreeNode In EnterpriseModule.GlobalTreeServer.NodesServers(ts.GroupName)
                            If Not m_arrCurrentlySelectedObjects.Contains(EnterpriseModule.Servers(ns.Text)) Then
                                m_arrCurrentlySelectedObjects.Add(EnterpriseModule.Servers(ns.Text))
                            End If
                        Next
                    Next

                ' Only selections whose item is exactly a Database are kept, so servers and groups
                ' in a mixed selection are ignored.
                Case StatusViewEnum.SelectedDatabases
                    ''Retrieve database objects on selected databases
                    m_arrCurrentlySelectedObjects = New ArrayList
                    For Each ts As TreeSelection In EnterpriseModule.GlobalTreeServer.SelectedItems
                        If Not ts.ItemObject Is Nothing Then
                            If ts.ItemObject.GetType Is GetType(Database) Then
                                m_arrCurrentlySelectedObjects.Add(ts.ItemObject)
                            End If
                        End If
                    Next

                Case StatusViewEnum.AllDatabases
                    ''Retrieve database objects on all servers
                    m_arrCurrentlySelectedObjects = New ArrayList
                    For Each objSqlServer As SQLServer In EnterpriseModule.Servers.Servers.Values
                        ' A server whose Databases collection cannot be read is skipped by this
                        ' inner Catch, so one unreachable server does not empty the whole list.
                        ' Unlike the other database views, this branch reads Databases rather than
                        ' DatabasesCached.
                        Try
                            For Each objDb As Database In objSqlServer.Databases.Values
                                m_arrCurrentlySelectedObjects.Add(objDb)
                            Next
                        Catch ex As Exception
                            ''We raise none to get it done!
                        End Try
                    Next

                ' This branch runs only when the first selected item is not a group. Otherwise it
                ' leaves the previous list untouched, and SelectionChanged then reports no change.
                ' GlobalTreeServer_TreeAfterSelect switches to DatabasesOnServersGroup for group
                ' selections before calling this method.
                Case StatusViewEnum.DatabasesOnServer
                    ''If selected server is a server
                    ''Retrieve databases objects on selected server
                    If EnterpriseModule.GlobalTreeServer.SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Group Then

                        m_arrCurrentlySelectedObjects = New ArrayList
                        For Each ts As TreeSelection In EnterpriseModule.GlobalTreeServer.SelectedItems
                            ' Selections whose server has no database nodes are skipped. Each
                            ' database is looked up in the server's DatabasesCached collection by
                            ' the node text, and a failed lookup drops only that one node.
                            If Not EnterpriseModule.GlobalTreeServer.NodesDatabases(ts.GroupName, ts.ServerName) Is Nothing Then
                                For Each ns As TreeNode In EnterpriseModule.GlobalTreeServer.NodesDatabases(ts.GroupName, ts.ServerName)
                                    Try
                                        Dim objDatabase As Database = EnterpriseModule.Servers(ts.ServerName).DatabasesCached(ns.Text)
                                        If Not m_arrCurrentlySelectedObjects.Contains(objDatabase) Then
                                            m_arrCurrentlySelectedObjects.Add(objDatabase)
                                        End If
                                    Catch ex As Exception
                                        ''We raise none to get it done!
                                    End Try
                                Next
                            End If
                        Next
                    End If

                ' For each selection, every server in its group contributes all of its cached
                ' databases. A server whose cache cannot be read is skipped by the inner Catch,
                ' and Contains filters the duplicates that come from several selections in the
                ' same group.
                Case StatusViewEnum.DatabasesOnServersGroup
                    ''Retrieve databases objects on selected server group
                    m_arrCurrentlySelectedObjects = New ArrayList
                    For Each ts As TreeSelection In EnterpriseModule.GlobalTreeServer.SelectedItems
                        For Each ns As TreeNode In EnterpriseModule.GlobalTreeServer.NodesServers(ts.GroupName)
                            Try
                                'Retrieve databases objects on selected server
                                For Each objDb As Database In EnterpriseModule.Servers(ns.Text).DatabasesCached.Values
                                    If Not m_arrCurrentlySelectedObjects.Contains(objDb) Then
                                        m_arrCurrentlySelectedObjects.Add(objDb)
                                    End If
                                Next
                            Catch ex As Exception
                                ''We raise none to get it done!
                            End Try
                        Next
                    Next

            End Select

            Return True
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Falls back to all servers when nothing has been collected yet, so a first LoadHtmlView
    ''' before any RefreshStatusObjects call shows every server. It returns the field itself, not a
    ''' copy.
    ''' </summary>
    Public ReadOnly Property SelectedObjects() As ArrayList
        Get
            If m_arrCurrentlySelectedObjects Is Nothing Then
                m_arrCurrentlySelectedObjects = New ArrayList
                For Each objServer As SQLServer In EnterpriseModule.Servers.Servers.Values
                    m_arrCurrentlySelectedObjects.Add(objServer)
                Next
            End If
            Return m_arrCurrentlySelectedObjects
        End Get
    End Property

    ''' <summary>
    ''' Stops the refresh thread so that it stops working on the HTML window after the form closes.
    ''' Any error during the stop is logged and does not block closing.
    ''' </summary>
    Private Sub frmEntStatus_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not m_trdUpdate Is Nothing Then
                m_trdUpdate.Abort()
                m_trdUpdate = Nothing
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub frmEntStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The form shows itself from its own Load handler. The HTML page is filled only later,
            ' when a view menu, the reload command, ForceRefresh, a tree selection or the
            ' view-mode button calls LoadHtmlView.
            Me.Show()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        Finally
            m_bolLoading = False
        End Try
    End Sub

#Region "HTML"

    ''' <summary>
    ''' Returns an HTML table for one server in one of two layouts. With bolListView True it is a
    ''' single compact row: status icon, name, version warning, alert icon and database icon.
    ''' Otherwise it is a stack of rows with version, service, agent, alerts and a database summary.
    ''' Each part has its own Try, so a failure, including the deliberate throw for a disconnected
    ''' server, only swaps that part for an 'unknown' or 'not available' version. An exception
    ''' outside those parts is logged, and the HTML built so far is returned.
    ''' </summary>
    Public Function ServerHTMLInfo(ByRef objServer As SQLServer, ByVal bolListView As Boolean, ByVal bolShowColumns As Boolean) As Text.StringBuilder

        Dim strHTML As New System.Text.StringBuilder
        Dim strServerName As String

        Try

            ' Outer table that holds either the compact row or the stack of detail rows; it is
            ' closed after both branches.
            strHTML.AppendLine("<table style='width:100%; height:100%; font-size:8pt; font-family:Tahoma;' cellpadding='0' cellspacing='0'>")
            If bolListView Then

                strHTML.AppendLine("<tr><td>")
                strHTML.AppendLine("<table style='width:100%; height:100%;'>")
                strHTML.AppendLine("<tr>")

                strHTML.AppendLine("<td width='24'>")
                strHTML.AppendLine("<img src='res:")
                Try
                    ' The throw sends a disconnected server to the Catch below, which picks the
                    ' unknown icon; every part of this method uses the same guard. A CurrentStatus
                    ' outside the four listed values appends no image name at all.
                    If Not objServer.IsConnected Then
                        Throw New Exception("Server connection is unavailable")
                    End If

                    Select Case objServer.CurrentStatus
                        Case SQLServerBASE.CurrentStatusEnum.Error
                            strHTML.AppendLine("res:server_small_error")
                        Case SQLServerBASE.CurrentStatusEnum.Ok
                            strHTML.AppendLine("res:server_small_ok")
                        Case SQLServerBASE.CurrentStatusEnum.Warning
                            strHTML.AppendLine("res:server_small_warning")
                        Case SQLServerBASE.CurrentStatusEnum.Disconnected
                            strHTML.AppendLine("res:server_small_unknown")
                    End Select

                Catch ex As Exception
                    strHTML.AppendLine("res:server_small_unknown")
                End Try
                strHTML.AppendLine("'></img>")
                strHTML.AppendLine("</td>")

                ' Names are cut only in the Columns layout, to 20 characters plus '...'. For
                ' example, a 25-character name shows its first 20 characters and '...', while a
                ' 20-character name is kept whole. The List layout always shows the full name.
                strServerName = ""
                If bolShowColumns Then
                    If objServer.Name.Length > 20 Then
                        strServerName = objServer.Name.Substring(0, 20) & "..."
                    Else
                        strServerName = objServer.Name
                    End If
                Else
                    strServerName = objServer.Name
                End If


                strHTML.AppendLine("<td nowrap='true'>")
                strHTML.AppendLine("<span style='font-size:8pt; color: Black;'>")
                strHTML.AppendLine("<b>" & strServerName & "</b>")
                strHTML.AppendLine("</span>")
                strHTML.AppendLine("</td>")

                ' Embed version warning
                Try

                    If Not objServer.IsConnected Then
                        Throw New Exception("Server connection is unavailable")
                    End If

                    ' Adds a warning icon for SQL Server 2000 when the last dotted part of
                    ' ProductVersion is below 760. A ProductVersion ending in '.194' adds the
                    ' icon, while one ending in '.760' does not. A non-numeric last part adds
                    ' nothing. The detailed layout below applies the same test and spells it out
                    ' as text.
                    If objServer.Version = 2000 Then
                        If IsNumeric(objServer.ProductVersion.Substring(objServer.ProductVersion.LastIndexOf(".") + 1)) Then
                            If CDbl(objServer.ProductVersion.Substring(objServer.ProductVersion.LastIndexOf(".") + 1)) < 760 Then
                                strHTML.AppendLine("<td width='24'><img src='res:warning'></img></td>")
                            End If
                        End If
                    End If

                Catch ex As Exception
                End Try

                ' Embed Alerts status
                strHTML.AppendLine("<td width='24'>")

                Dim strAlerts As New System.Text.StringBuilder
                Dim strImage As String = "alerts_unknown"
                Try
                    If Not objServer.IsConnected Then
                        Throw New Exception("Server connection is unavailable")
                    End If
                    Dim intErrors As Integer = 0
                    Dim intWarnings As Integer = 0
                    Dim intInfo As Integer = 0
                    With objServer.StatusActiveAlerts
                        intErrors = .Errors
                        intWarnings = .Warnings
                        intInfo = .Info
                    End With

                    ' The icon follows the worst non-zero count: any error gives alerts_error,
                    ' otherwise any warning gives alerts_warning, otherwise alerts_ok. Only when
                    ' all three counts are zero is the link also disabled and drawn black. So 0
                    ' errors, 0 warnings and 3 info give alerts_ok with an active link, while
                    ' 0/0/0 gives alerts_ok with a disabled one. The link id is the server name,
                    ' which HtmlWindow1_LinkClicked reads for 'alert_list'.
                    strAlerts.Append("<a id='" & objServer.Name & "' href='alert_list'")
                    If intErrors = 0 And intWarnings = 0 And intInfo = 0 Then
                        strAlerts.Append(" style='color: black;' disabled")
                        strImage = "alerts_ok"
                    ElseIf intErrors > 0 Then
                        strImage = "alerts_error"
                    ElseIf intWarnings > 0 Then
                        strImage = "alerts_warning"
                    Else
                        strImage = "alerts_ok"
                    End If
                    strAlerts.Append(">")

                    strAlerts.AppendLine("<img src='res:" & strImage & "' border='0'></img>")
                    strAlerts.AppendLine("</a>")
                Catch ex As Exception
                    strAlerts.AppendLine("<img src='res:alerts_unknown' border='0'></img>")
                End Try

                strHTML.Append(strAlerts)
                strHTML.AppendLine("</td>")

                ' Embed databases status
                strHTML.AppendLine("<td width='24'>")

                ' AlertStatusDatabases picks the icon, with INFORMATION and SUCCEEDED both
                ' counting as ok. A severity not listed keeps data_small_unknown but is still
                ' wrapped in the 'database_view' link. Clicking that link makes
                ' HtmlWindow1_LinkClicked switch the page to this server's databases.
                Dim strImage2 As String = "data_small_unknown"
                Dim strDatabases As New System.Text.StringBuilder
                Try
                    If Not objServer.IsConnected Then
                        Throw New Exception("Server connection is unavailable")
                    End If

                    strDatabases.Append("<a id='" & objServer.Name & "' href='database_view'>")
                    Select Case objServer.AlertStatusDatabases
                        Case Alert.AlertSeverityEnum.INFORMATION, _
                                Alert.AlertSeverityEnum.SUCCEEDED
                            strImage2 = "data_small_ok"
                        Case Alert.AlertSeverityEnum.WARNING
                            strImage2 = "data_small_warning"
                        Case Alert.AlertSeverityEnum.ERROR
                            strImage2 = "data_small_error"
                    End Select
                    strDatabases.AppendLine("<img src='res:" & strImage2 & "'></img>")
                    strDatabases.Append("</a>")
                Catch ex As Exception
                    strDatabases.AppendLine("<img src='res:data_small_unknown'></img>")
                End Try

                strHTML.Append(strDatabases)
                strHTML.AppendLine("</td>")

                strHTML.AppendLine("</tr>")
                strHTML.AppendLine("</table>")
                strHTML.AppendLine("</td></tr>")

            Else

                ' objText is reused for every section. It is emptied before each section and again
                ' inside each Catch, so a section that fails half-way never leaves partial text
                ' behind.
                Dim objText As New System.Text.StringBuilder
                ' Server Information - Version
                strHTML.AppendLine("<tr><td>")
                strHTML.AppendLine("<table style='width:100%; height:100%;'><tr>")

                ' Same status choice as the compact row, using the large icons; the throw for a
                ' disconnected server leads to server_unknown.
                strHTML.AppendLine("<td width='50' valign='middle'><img src='res:")
                Try
                    If Not objServer.IsConnected Then
                        Throw New Exception("Server connection is unavailable")
                    End If

                    Select Case objServer.CurrentStatus
                        Case SQLServerBASE.CurrentStatusEnum.Error
                            strHTML.AppendLine("res:server_error")
                        Case SQLServerBASE.CurrentStatusEnum.Ok
                            strHTML.AppendLine("res:server_ok")
                        Case SQLServerBASE.CurrentStatusEnum.Warning
                            strHTML.AppendLine("res:server_warning")
                        Case SQLServerBASE.CurrentStatusEnum.Disconnected
                            strHTML.AppendLine("res:server_unknown")
                    End Select

                Catch ex As Exception
                    strHTML.AppendLine("res:server_unknown")
                End Try

                strHTML.AppendLine("'></img></td>")

                strHTML.AppendLine("<td align='left' valign='middle'>")

                objText.Length = 0
                Try
                    If Not objServer.IsConnected Then
                        Throw New Exception("Server connection is unavailable")
                    End If

                    ' An invalid activation, or any exception while reading it, shows DEMO. A
                    ' valid Evaluation activation shows EVALUATION, and every other valid type
                    ' adds no line. Each variant links 'server_activation' with the server name as
                    ' id, which opens the activation dialog.
                    objText.Append("SQL Server Version: " & objServer.Version.ToString & "<br>")
                    objText.Append("Product Version: " & objServer.ProductVersion & "<br>")
                    Try
                        If Not objServer.SQLManage.Activation.Valid Then
                            objText.Append("Activation: <B>")
                            objText.Append("<a id='" & objServer.Name & "' href='server_activation' style='color: black;'>")
                            objText.Append("DEMO")
                            objText.Append("</a>")
                            objText.Append("</B><br>")
                        Else
                            Select Case objServer.SQLManage.Activation.Type
                                Case SQLManageActivation.ActivationTypeEnum.Evaluation
                                    objText.Append("Activation: <B>")
                                    objText.Append("<a id='" & objServer.Name & "' href='server_activation' style='color: black;'>")
                                    objText.Append("EVALUATION")
                                    objText.Append("</a>")
                                    objText.Append("</B><br>")
                            End Select
                        End If
                    Catch ex As Exception
                        objText.Append("Activation: <B>")
                        objText.Append("<a id='" & objServer.Name & "' href='server_activation' style='color: black;'>")
                        objText.Append("DEMO")
                        objText.Append("</a>")
                        objText.Append("</B><br>")
                    End Try
                    ' The closing cell tag is written inside the Try, and the Catch writes its
                    ' own, so both the real values and the 'Unknown' text end the cell the same
                    ' way.
                    objText.Append("</td>")
                Catch ex As Exception
                    objText.Length = 0
                    objText.Append("SQL Server Version: Unknown<br>")
                    objText.Append("Product Version: Unknown<br>")
                    objText.Append("</td>")
                End Try

                strHTML.Append(objText)
                strHTML.AppendLine("</tr></table>")
                strHTML.AppendLine("</td></tr>")

                ' Server Information - Service
                strHTML.AppendLine("<tr><td>")
                strHTML.AppendLine("<table style='width:100%; height:100%'><tr>")

                objText.Length = 0
                Try
                    If Not objServer.IsConnected Then
                        Throw New Exception("Server connection is unavailable")
                    End If

                    ' For SQL Server 2000 below build 760, the cell shows the upgrade warning and
                    ' Exit Try skips the running status. Otherwise 'Running' is written whenever
                    ' the server is connected; it is not read from the service itself. A
                    ' disconnected server gets the forbidden gear and 'Not available', and both
                    ' texts link 'server_status'.
                    If objServer.Version = 2000 Then
                        If IsNumeric(objServer.ProductVersion.Substring(objServer.ProductVersion.LastIndexOf(".") + 1)) Then
                            If CDbl(objServer.ProductVersion.Substring(objServer.ProductVersion.LastIndexOf(".") + 1)) < 760 Then
                                objText.Append("<td width='26'><img src='res:warning'></img></td>")
                                objText.Append("<td align='left'><b>SQL 2000 version is under SP3</b><br />")
                                objText.Append("<font style='color: Gray;'>Please upgrade your service pack</font>")
                                objText.Append("</td>")
                                Exit Try
                            End If
                        End If
                    End If

                    objText.Append("<td width='26'><img src='")
                    objText.Append("res:gear_run")
                    objText.Append("'></img></td>")
                    objText.Append("<td align='left'><b>SQL Server Service</b>")
                    objText.Append("<br><a id='" & objServer.Name & "' href='server_status'>Status: Running</a>")
                    objText.Append("</td>")
                Catch ex As Exception
                    objText.Length = 0
                    objText.Append("<td width='26'><img src='res:gear_forbidden'></img></td>")
                    objText.Append("<td align='left'><b>SQL Server Service</b>")
                    objText.Append("<br><a id='" & objServer.Name & "' href='server_status'>Status: Not available</a>")
                    objText.Append("</td>")
                End Try

                strHTML.Append(objText)
                strHTML.AppendLine("</tr></table>")
                strHTML.AppendLine("</td></tr>")

                ' Server Information - Agent
                strHTML.AppendLine("<tr><td>")
                strHTML.AppendLine("<table style='width:100%; height:100%'><tr>")

                objText.Length = 0
                ' SQL Express editions always show the forbidden gear and 'Not available'. For
                ' other editions the service state picks the gear and its enum name becomes the
                ' text, so StartPending gives the forbidden gear with 'Status: StartPending'. Any
                ' failure, including a failure to read Agent.Service.Status, resets the whole cell
                ' to 'Not available'.
                Dim objSvcAgentStatus As System.ServiceProcess.ServiceControllerStatus = Nothing
                Dim strAgentStatus As String = ""
                Try

                    If Not objServer.IsConnected Then
                        Throw New Exception("Server connection is unavailable")
                    End If

                    objText.Append("<td width='26'><img src='")

                    If objServer.IsEditionSqlExpress Then
                        objText.Append("res:gear_forbidden")
                        strAgentStatus = "Not available"
                    Else
                        objSvcAgentStatus = objServer.Agent.Service.Status
                        Select Case objSvcAgentStatus
                            Case ServiceProcess.ServiceControllerStatus.Running
                                objText.Append("res:gear_run")
                            Case ServiceProcess.ServiceControllerStatus.Paused
                                objText.Append("res:gear_pause")
                            Case ServiceProcess.ServiceControllerStatus.Stopped
                                objText.Append("res:gear_stop")
                            Case Else
                                objText.Append("res:gear_forbidden")
                        End Select
                        strAgentStatus = objSvcAgentStatus.ToString
                    End If

                    objText.Append("'></img></td>")
                    objText.Append("<td align='left'><b>SQL Server Agent Service</b>")
                    objText.Append("<br><a id='" & objServer.Name & "' href='agent_status'>Status: " & strAgentStatus & "</a>")
                    objText.Append("</td>")
                Catch ex As Exception
                    objText.Length = 0
                    objText.Append("<td width='26'><img src='res:gear_forbidden'></img></td>")
                    objText.Append("<td align='left'><b>SQL Server Agent Service</b>")
                    objText.Append("<br><a id='" & objServer.Name & "' href='agent_status'>Status: Not available</a>")
                    objText.Append("</td>")
                End Try

                strHTML.Append(objText)
                strHTML.AppendLine("</tr></table>")
                strHTML.AppendLine("</td></tr>")

                objText.Length = 0

                ' Server Information - Alerts
                Dim objImageAlerts As String = "alerts_unknown"
                ' Uses the same icon rule as the compact layout, plus a text summary. Errors and
                ' warnings are singular only for exactly 1, so counts 1, 2, 0 read '1 Error, 2
                ' Warnings, 0 Information'; information is never pluralised. On failure the
                ' exception text is shown instead, which for a disconnected server is the
                ' connection message thrown here.
                Try
                    If Not objServer.IsConnected Then
                        Throw New Exception("Server connection is unavailable")
                    End If

                    Dim intErrors As Integer = 0
                    Dim intWarnings As Integer = 0
                    Dim intInfo As Integer = 0
                    With objServer.StatusActiveAlerts
                        intErrors = .Errors
                        intWarnings = .Warnings
                        intInfo = .Info
                    End With

                    objText.Append("<b>Server Active Alerts</b><br>")
                    objText.Append("<a id='" & objServer.Name & "' href='alert_list'")
                    If intErrors = 0 And intWarnings = 0 And intInfo = 0 Then
                        objText.Append(" style='color: black;' disabled")
                        objImageAlerts = "alerts_ok"
                    ElseIf intErrors > 0 Then
                        objImageAlerts = "alerts_error"
                    ElseIf intWarnings > 0 Then
                        objImageAlerts = "alerts_warning"
                    Else
                        objImageAlerts = "alerts_ok"
                    End If
                    objText.Append(">")

                    objText.Append("<span>")
                    If intErrors = 1 Then
                        objText.Append(intErrors.ToString & " Error, ")
                    Else
                        objText.Append(intErrors.ToString & " Errors, ")
                    End If
                    If intWarnings = 1 Then
                        objText.Append(intWarnings.ToString & " Warning, ")
                    Else
                        objText.Append(intWarnings.ToString & " Warnings, ")
                    End If
                    objText.Append(intInfo.ToString & " Information")
                    objText.Append("</span></a>")
                Catch ex As Exception
                    objText.Length = 0
                    objImageAlerts = "alerts_unknown"
                    objText.Append("<b>Server Active Alerts</b><br>")
                    objText.Append(ex.Message)
                End Try

                strHTML.AppendLine("<tr><td>")
                strHTML.AppendLine("<table style='width:100%; height:100%'><tr>")
                strHTML.AppendLine("<td width='26'><img src='res:" & objImageAlerts & "'></img></td>")
                strHTML.AppendLine("<td align='left'>")
                strHTML.Append(objText)
                strHTML.AppendLine("</td>")
                strHTML.AppendLine("</tr></table>")
                strHTML.AppendLine("</td></tr>")

                ' Server Databases
                objText.Length = 0
                Dim objImageDatabases As String = "data_small_unknown"
                ' Uses the same severity mapping as the compact icon, with one sentence per case.
                ' An unlisted severity leaves only the heading and an empty link. On failure, the
                ' exception text replaces the section, as in the alerts part.
                Try
                    If Not objServer.IsConnected Then
                        Throw New Exception("Server connection is unavailable")
                    End If

                    objText.Append("<B>Server Databases</B><br>")
                    objText.Append("<a id='" & objServer.Name & "' href='database_view'>")
                    Select Case objServer.AlertStatusDatabases
                        Case Alert.AlertSeverityEnum.INFORMATION, _
                                Alert.AlertSeverityEnum.SUCCEEDED
                            objImageDatabases = "data_small_ok"
                            objText.Append("All databases status is OK")
                        Case Alert.AlertSeverityEnum.WARNING
                            objImageDatabases = "data_small_warning"
                            objText.Append("Some databases have WARNINGS")
                        Case Alert.AlertSeverityEnum.ERROR
                            objImageDatabases = "data_small_error"
                            objText.Append("Some databases have ERRORS")
                    End Select
                    objText.Append("</a>")
                Catch ex As Exception
                    objText.Length = 0
                    objImageDatabases = "data_small_unknown"
                    objText.Append("<B>Server Databases</B><br>")
                    objText.Append(ex.Message)
                End Try

                strHTML.AppendLine("<tr><td>")
                strHTML.AppendLine("<table style='width:100%; height:100%'><tr>")
                strHTML.AppendLine("<td width='26'><img src='res:" & objImageDatabases & "'></img></td>")
                strHTML.AppendLine("<td align='left'>")
                strHTML.Append(objText)
                strHTML.AppendLine("</td>")
                strHTML.AppendLine("</tr></table>")
                strHTML.AppendLine("</td></tr>")

            End If

            strHTML.AppendLine("</table>")

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

        Return strHTML

    End Function

    ''' <summary>
    ''' Wraps the detailed ServerHTMLInfo block in a framed box whose title shows the server name,
    ''' cut at 30 characters plus '...'. A Nothing server returns an empty builder at once.
    ''' LoadHtmlViewAsync uses this builder for divs of type 'thumb'.
    ''' </summary>
    Public Function ServerHTMLThumb(ByVal objServer As SQLServer) As System.Text.StringBuilder
        Dim strHTML As New System.Text.StringBuilder
        Dim strText As New System.Text.StringBuilder
        Dim strServerName As String

        If objServer Is Nothing Then Return strHTML

        strServerName = ""

        Try

            If objServer.Name.Length > 30 Then
                strServerName = objServer.Name.Substring(0, 30) & "..."
            Else
                strServerName = objServer.Name
            End If

            ' The frame is a three-row table: header, body and footer. Each row has a left edge, a
            ' middle and a right edge drawn from BoxHeaders images, and the server block sits in
            ' the middle body cell. The List and Gallery builders repeat this frame.
            strHTML.AppendLine("<table style='width:100%; height:100%; cursor:default;' cellpadding='0' cellspacing='0'>")
            strHTML.AppendLine("<thead>")
            strHTML.AppendLine("<tr>")
            strHTML.AppendLine("<td width='5px' height='18px'>")
            strHTML.AppendLine("<img src='res:BoxHeaders_r2_c2'/>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td nowrap='true' height='18px' style='background: url(res:BoxHeaders_r2_c3);'>")
            strHTML.AppendLine("<span style='font-size:8pt; color: LightYellow;'>")
            strHTML.AppendLine("<b>" & strServerName & "</b>")
            strHTML.AppendLine("</span>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td width='9px' height='18px'>")
            strHTML.AppendLine("<img src='res:BoxHeaders_r2_c4'/>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("</tr>")
            strHTML.AppendLine("</thead>")

            strHTML.AppendLine("<tbody>")
            strHTML.AppendLine("<tr>")
            strHTML.AppendLine("<td width='4px' style='border-left: solid 1px  #808080'>")
            strHTML.AppendLine("<img src='res:_1px'></img>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td>")

            ' bolListView False selects the detailed layout; the 30-character cut applies only to
            ' the title above it.
            strHTML.Append(ServerHTMLInfo(objServer, False, False))

            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td width='9px' style='background: url(res:BoxHeaders_r3_c5);'>")
            strHTML.AppendLine("<img src='res:_1px'></img>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("</tr>")
            strHTML.AppendLine("</tbody>")

            strHTML.AppendLine("<tfoot>")
            strHTML.AppendLine("<tr>")
            strHTML.AppendLine("<td width='5px' height='7px' >")
            strHTML.AppendLine("<img src='res:BoxHeaders_r5_c2'></img>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td height='7px'  style='background: url(res:BoxHeaders_r5_c8);'>")
            strHTML.AppendLine("<img src='res:BoxHeaders_r5_c3'></img>")
            strHTML.AppendLine("</td><td width='9px' height='7px' >")
            strHTML.AppendLine("<img src='res:BoxHeaders_r5_c5'></img>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("</tr>")
            strHTML.AppendLine("</tfoot>")

            strHTML.AppendLine("</table>")

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

        Return strHTML

    End Function

    ''' <summary>
    ''' Uses the same frame as ServerHTMLThumb, but with the thin '_s' header images and no title,
    ''' since the compact ServerHTMLInfo row already shows the name. bolShowColumns is passed on and
    ''' selects the 20-character cut. LoadHtmlViewAsync passes True for 'columns' divs and False for
    ''' 'list' divs.
    ''' </summary>
    Public Function ServerHTMLList(ByVal objServer As SQLServer, ByVal bolShowColumns As Boolean) As System.Text.StringBuilder
        Dim strHTML As New System.Text.StringBuilder
        Dim strText As New System.Text.StringBuilder
        Dim strServerName As String

        If objServer Is Nothing Then Return strHTML

        strServerName = ""

        Try

            If objServer.Name.Length > 30 Then
                strServerName = objServer.Name.Substring(0, 30) & "..."
            Else
                strServerName = objServer.Name
            End If

            strHTML.AppendLine("<table style='width:100%; height:100%; cursor:default;' cellpadding='0' cellspacing='0'>")
            strHTML.AppendLine("<thead>")
            strHTML.AppendLine("<tr>")
            strHTML.AppendLine("<td width='5px' height='5px'>")
            strHTML.AppendLine("<img src='res:BoxHeaders_r2_c2_s'/>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td nowrap='true' height='5px' style='background: url(res:BoxHeaders_r2_c3_s);'>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td width='9px' height='5px'>")
            strHTML.AppendLine("<img src='res:BoxHeaders_r2_c4_s'/>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("</tr>")
            strHTML.AppendLine("</thead>")

            strHTML.AppendLine("<tbody>")
            strHTML.AppendLine("<tr>")
            strHTML.AppendLine("<td width='4px' style='border-left: solid 1px  #808080'>")
            strHTML.AppendLine("<img src='res:_1px'></img>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td>")

            strHTML.Append(ServerHTMLInfo(objServer, True, bolShowColumns))

            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td width='9px' style='background: url(res:BoxHeaders_r3_c5);'>")
            strHTML.AppendLine("<img src='res:_1px'></img>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("</tr>")
            strHTML.AppendLine("</tbody>")

            strHTML.AppendLine("<tfoot>")
            strHTML.AppendLine("<tr>")
            strHTML.AppendLine("<td width='5px' height='7px' >")
            strHTML.AppendLine("<img src='res:BoxHeaders_r5_c2'></img>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td height='7px'  style='background: url(res:BoxHeaders_r5_c8);'>")
            strHTML.AppendLine("<img src='res:BoxHeaders_r5_c3'></img>")
            strHTML.AppendLine("</td><td width='9px' height='7px' >")
            strHTML.AppendLine("<img src='res:BoxHeaders_r5_c5'></img>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("</tr>")
            strHTML.AppendLine("</tfoot>")

            strHTML.AppendLine("</table>")

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

        Return strHTML

    End Function

    ''' <summary>
    ''' Builds the wide gallery box: a framed title 'Server: name' that is never cut, the detailed
    ''' ServerHTMLInfo block and, for a connected server with bolLoadImages True, two chart cells
    ''' for disk usage and connections. Unlike the other builders, an exception here is not logged.
    ''' The whole HTML is replaced with the exception message, so the div shows that text.
    ''' </summary>
    Public Function ServerHTMLGallery(ByRef objServer As SQLServer, ByVal bolLoadImages As Boolean) As System.Text.StringBuilder
        Dim strHTML As New System.Text.StringBuilder
        Dim strText As New System.Text.StringBuilder
        Try
            ' The frame's opening markup is written as one string that ends inside the middle body
            ' cell, where the content row below goes.
            strHTML.AppendLine("<table style='width:100%; cursor:default;' cellpadding='0' cellspacing='0'><thead><tr><td width='5px' height='18px'><img src='res:BoxHeaders_r2_c2'/></td><td height='18px' style='background: url(res:BoxHeaders_r2_c3);'><span style='font-size:8pt; color: LightYellow;'><b>Server: " & objServer.Name & "</b></span></td><td width='9px' height='18px'><img src='res:BoxHeaders_r2_c4'/></td></tr></thead><tbody><tr><td width='4px' style='border-left: solid 1px  #808080'><img src='res:_1px'></img></td><td>")

            strHTML.AppendLine("<table style='width:100%; height:100%; font-size:8pt; font-family:Tahoma;' cellpadding='0' cellspacing='0'><tr>")

            strHTML.AppendLine("<td>")
            strHTML.Append(ServerHTMLInfo(objServer, False, False))
            strHTML.AppendLine("</td>")

            Dim intDiskTotal As Long = 0
            Dim intProcessCount As Long = 0

            ' Totals are read only from a connected server whose cache is not Disconnected. A read
            ' error zeroes both totals, which then disables the chart links below.
            If objServer.IsConnected Then

                If objServer.Cache.CurrentStatus <> SQLServerBASE.CurrentStatusEnum.Disconnected Then
                    Try
                        '' Total disk size and connection count
                        For Each ld As LogicalDrive In objServer.Cache.LogicalDrives
                            ' Sums the size of every logical drive; drives of 100 GB and 50 GB,
                            ' for example, give 150 GB for 'Total size'.
                            intDiskTotal += ld.TotalBytes
                        Next
                        intProcessCount = objServer.Cache.Connections.Count()
                    Catch ex As Exception
                        intDiskTotal = 0
                        intProcessCount = 0
                    End Try
                End If

                ' LoadHtmlViewAsync passes True for gallery divs. With False, or for a
                ' disconnected server, the row holds only the info block.
                If bolLoadImages Then

                    ' Disk Usage
                    Dim strTooltipDisk As String = ""
                    ' A zero total adds ' disabled' to both links and leaves out the popup
                    ' element, so a server with no drive data still shows the small chart but
                    ' offers no legend popup.
                    If intDiskTotal = 0 Then
                        strTooltipDisk = " disabled"
                    End If

                    ' Backslashes in the server name become '$' in every id and URL, and
                    ' HtmlWindow1_ResourceRequested turns '$' back into '\' before looking the
                    ' server up. For example, 'HOST\INST' travels as 'dyn:chart_disk|HOST$INST|'.
                    ' The link href equals the popup element's id, which lets
                    ' HtmlWindow1_LinkClicked find the popup with GetElementById.
                    strHTML.AppendLine("<td align='center' width='200px'><table width='100%'><tr><td width='30px'><a href='popup_chart_disk" & objServer.Name.Replace("\", "$") & "'" & strTooltipDisk & "><img titleid='popup_chart_disk" & objServer.Name.Replace("\", "$") & "' src='res:pie_chart'/></a></td><td nowrap='true'><a href='popup_chart_disk" & objServer.Name.Replace("\", "$") & "'" & strTooltipDisk & "><b>Disk usage</b></a></td></tr></table>")
                    strHTML.AppendLine("<img titleid='popup_chart_disk" & objServer.Name.Replace("\", "$") & "' src='dyn:chart_disk|" & objServer.Name.Replace("\", "$") & "|'></img>")
                    ' FormatBytes turns the byte total into the displayed size; a zero total is
                    ' still printed.
                    strHTML.AppendLine("Total size: " & FormatBytes(intDiskTotal, True))
                    If strTooltipDisk = "" Then
                        strHTML.AppendLine("<popup id='popup_chart_disk" & objServer.Name.Replace("\", "$") & "'>")
                        strHTML.AppendLine("<img src='dyn:chart_disk_popup|" & objServer.Name.Replace("\", "$") & "|'></img>")
                        strHTML.AppendLine("</popup>")
                    End If
                    strHTML.AppendLine("</td>")

                    Dim strTooltipProcess As String = ""
                    If intProcessCount = 0 Then
                        strTooltipProcess = " disabled"
                    End If
                    ' The connections cell follows the same structure, keyed 'sess'. Its count is
                    ' Connections.Count() of the server cache, and a zero count disables the links
                    ' and drops the popup.
                    strHTML.AppendLine("<td align='center' width='200px'><table width='100%'><tr><td width='30px'><a href='popup_chart_sess" & objServer.Name.Replace("\", "$") & "'" & strTooltipProcess & "><img titleid='popup_chart_sess" & objServer.Name.Replace("\", "$") & "' src='res:pie_chart'/></a></td><td nowrap='true'><a href='popup_chart_sess" & objServer.Name.Replace("\", "$") & "'" & strTooltipProcess & "><b>Active connections</b></a></td></tr></table>")
                    strHTML.AppendLine("<img titleid='popup_chart_sess" & objServer.Name.Replace("\", "$") & "' src='dyn:chart_sess|" & objServer.Name.Replace("\", "$") & "|'></img>")
                    strHTML.AppendLine("Total: " & intProcessCount.ToString)
                    If strTooltipProcess = "" Then
                        strHTML.AppendLine("<popup id='popup_chart_sess" & objServer.Name.Replace("\", "$") & "'>")
                        strHTML.AppendLine("<img src='dyn:chart_sess_popup|" & objServer.Name.Replace("\", "$") & "|'></img>")
                        strHTML.AppendLine("</popup>")
                    End If
                    strHTML.AppendLine("</td>")
                End If
            End If
            strHTML.AppendLine("</tr></table>")
            strHTML.AppendLine("</td><td width='9px' style='background: url(res:BoxHeaders_r3_c5);'>            <img src='res:_1px'></img>             </td>            </tr>            </tbody>            <tfoot>            <tr>            <td width='5px' height='7px' >            <img src='res:BoxHeaders_r5_c2'></img>            </td>            <td height='7px'  style='background: url(res:BoxHeaders_r5_c8);'>            <img src='res:BoxHeaders_r5_c3'></img>            </td>            <td width='9px' height='7px' >            <img src='res:BoxHeaders_r5_c5'></img>            </td>            </tr>            </tfoot>            </table>")

        Catch ex As Exception
            strHTML.Length = 0
            strHTML.AppendLine(ex.Message)
        End Try

        Return strHTML
    End Function

#Region "Database"

    ''' <summary>
    ''' Database counterpart of ServerHTMLInfo, with the same two layouts. The compact row shows
    ''' status icon, name with its server and alert icon; the detailed rows show status, recovery,
    ''' collation, size, object counts and alerts. There is no connection check here;
    ''' LoadHtmlViewAsync calls the database builders only for databases of connected servers. Link
    ''' ids use 'server#database', which HtmlWindow1_LinkClicked splits apart again.
    ''' </summary>
    Public Function DatabaseHTMLInfo(ByRef objDatabase As Database, ByVal bolListView As Boolean, ByVal bolShowColumns As Boolean) As Text.StringBuilder

        Dim strHTML As New System.Text.StringBuilder
        Dim strDatabaseName As String

        Try

            strHTML.AppendLine("<table style='width:100%; height:100%; font-size:8pt; font-family:Tahoma;' cellpadding='0' cellspacing='0'>")
            If bolListView Then

                strHTML.AppendLine("<tr><td>")
                strHTML.AppendLine("<table style='width:100%; height:100%;'>")
                strHTML.AppendLine("<tr>")

                strHTML.AppendLine("<td width='24'>")
                strHTML.AppendLine("<img src='res:")
                Try
                    ' Any status other than Error, Warning and Ok, Disconnected included, shows
                    ' the unknown icon.
                    Select Case objDatabase.CurrentStatus
                        Case SQLServerBASE.CurrentStatusEnum.Error
                            strHTML.AppendLine("res:data_small_error")
                        Case SQLServerBASE.CurrentStatusEnum.Warning
                            strHTML.AppendLine("res:data_small_warning")
                        Case SQLServerBASE.CurrentStatusEnum.Ok
                            strHTML.AppendLine("res:data_small_ok")
                        Case Else
                            strHTML.AppendLine("res:data_small_unknown")
                    End Select
                Catch ex As Exception
                    strHTML.AppendLine("res:data_small_unknown")
                End Try
                strHTML.AppendLine("'></img>")
                strHTML.AppendLine("</td>")


                'Generate Database name
                'Include server if requested
                strDatabaseName = ""
                ' In the Columns layout, names longer than 23 characters are cut to 20 plus '...'.
                ' A 22-character name therefore stays whole, while a 24-character one shows 20
                ' characters. The server name goes on a gray second line. The List layout puts the
                ' full name and '[server]' on one line.
                If bolShowColumns Then
                    If objDatabase.Name.Length > 23 Then
                        strDatabaseName = "<B>" & objDatabase.Name.Substring(0, 20) & "...</B>"
                    Else
                        strDatabaseName = "<B>" & objDatabase.Name & "</B>"
                    End If
                    strDatabaseName = strDatabaseName & "<BR><font style='color: gray;'>[" & objDatabase.Server.Name & "]</font>"
                Else
                    strDatabaseName = "<B>" & objDatabase.Name & "</B> [" & objDatabase.Server.Name & "]"
                End If


                strHTML.AppendLine("<td nowrap='true'>")
                strHTML.AppendLine("<span style='font-size:8pt; color: Black;'>")
                strHTML.AppendLine(strDatabaseName)
                strHTML.AppendLine("</span>")
                strHTML.AppendLine("</td>")

                ' Embed Alerts status
                strHTML.AppendLine("<td width='24'>")

                Dim strAlerts As New System.Text.StringBuilder
                Dim strImage As String = "alerts_unknown"

                Try
                    Dim intErrors As Integer = 0
                    Dim intWarnings As Integer = 0
                    Dim intInfo As Integer = 0
                    ' A failure to read the alert counts is treated as no alerts. The icon then
                    ' becomes alerts_ok with a disabled link, not alerts_unknown as for servers.
                    Try
                        With objDatabase.StatusActiveAlerts
                            intErrors = .Errors
                            intWarnings = .Warnings
                            intInfo = .Info
                        End With
                    Catch ex As Exception
                        intErrors = 0
                        intWarnings = 0
                        intInfo = 0
                    End Try

                    ' The 'server#database' id lets HtmlWindow1_LinkClicked open the alerts dialog
                    ' for exactly this database.
                    strAlerts.Append("<a id='" & objDatabase.Server.Name & "#" & objDatabase.Name & "' href='db_alert_list'")
                    If intErrors = 0 And intWarnings = 0 And intInfo = 0 Then
                        strAlerts.Append(" style='color: black;' disabled")
                        strImage = "alerts_ok"
                    ElseIf intErrors > 0 Then
                        strImage = "alerts_error"
                    ElseIf intWarnings > 0 Then
                        strImage = "alerts_warning"
                    Else
                        strImage = "alerts_ok"
                    End If
                    strAlerts.Append(">")

                    strAlerts.AppendLine("<img src='res:" & strImage & "' border='0'></img>")
                    strAlerts.AppendLine("</a>")
                Catch ex As Exception
                    strAlerts.AppendLine("<img src='res:alerts_unknown' border='0'></img>")
                End Try

                strHTML.Append(strAlerts)
                strHTML.AppendLine("</td>")

                strHTML.AppendLine("</tr>")
                strHTML.AppendLine("</table>")
                strHTML.AppendLine("</td></tr>")

            Else

                Dim objText As New System.Text.StringBuilder
                ' Database Information - Version
                strHTML.AppendLine("<tr><td>")
                strHTML.AppendLine("<table style='width:100%; height:100%;'><tr>")

                strHTML.AppendLine("<td width='50'><img src='res:")
                ' This status switch has no Try of its own. An exception here goes to the outer
                ' Catch, which logs it and returns what has been built so far.
                Select Case objDatabase.CurrentStatus
                    Case SQLServerBASE.CurrentStatusEnum.Error
                        strHTML.AppendLine("res:data_error")
                    Case SQLServerBASE.CurrentStatusEnum.Warning
                        strHTML.AppendLine("res:data_warning")
                    Case SQLServerBASE.CurrentStatusEnum.Ok
                        strHTML.AppendLine("res:data_ok")
                    Case Else
                        strHTML.AppendLine("res:data_unknown")
                End Select
                strHTML.AppendLine("'></img></td>")

                strHTML.AppendLine("<td align='left' nowrap style='overflow:hidden;'>")

                objText.Length = 0
                Try
                    ' Status, recovery model and collation are read together, so one failing
                    ' property turns all three into 'Unknown'.
                    objText.Append("Status: <B>" & objDatabase.Properties.Status.ToString & "</B><br>")
                    objText.Append("Recovery model: " & objDatabase.Properties.Recovery.ToString & "<br>")
                    objText.Append("Collation: " & objDatabase.Collation.ToString & "</br>")
                    objText.Append("</td>")
                Catch ex As Exception
                    objText.Length = 0
                    objText.Append("Status: <B>Unknown</B><br>")
                    objText.Append("Recovery model: Unknown<br>")
                    objText.Append("Collation: Unknown<br>")
                    objText.Append("</td>")
                End Try

                strHTML.Append(objText)
                strHTML.AppendLine("</tr></table>")
                strHTML.AppendLine("</td></tr>")


                ' Database Information - Folder
                strHTML.AppendLine("<tr><td>")
                strHTML.AppendLine("<table style='width:100%; height:100%'><tr>")
                strHTML.Append("<td width='26'><img src='res:data_small_view'></img></td>")

                objText.Length = 0
                Try
                    ' The total is data plus log. For example, 300 MB of data and 100 MB of log
                    ' show a total of 400 MB, with both parts listed in brackets, all formatted by
                    ' FormatBytes.
                    Dim intDataSize As Long = objDatabase.DataSize
                    Dim intLogSize As Long = objDatabase.LogSize
                    objText.Append("<td align='left'><b>Database Size: " & FormatBytes(intDataSize + intLogSize, True) & "</b><br>")
                    objText.Append("(Data: " & FormatBytes(intDataSize, True) & ", Log: " & FormatBytes(intLogSize, True) & ")")
                    objText.Append("</td>")
                Catch ex As Exception
                    objText.Length = 0
                    objText.Append("<td align='left'><b>Database Size</b><br>Unknown</td>")
                End Try

                strHTML.Append(objText)
                strHTML.AppendLine("</tr></table>")
                strHTML.AppendLine("</td></tr>")

                ' Database Information - Objects
                strHTML.AppendLine("<tr><td>")
                strHTML.AppendLine("<table style='width:100%; height:100%'><tr>")
                strHTML.Append("<td width='26'><img src='res:table_sql_view'></img></td>")

                objText.Length = 0
                Try
                    objText.Append("<td align='left'><b>Database Objects</b><br>")
                    Dim intTableCount As Integer = 0
                    Dim intViewsCount As Integer = 0
                    Dim intOtherCount As Integer = 0
                    ' Schema items are tallied by TABLE_TYPE, and only tables and views are
                    ' printed. The 'db_objects' link opens the table dialog and is disabled when
                    ' there are neither tables nor views. A schema of 3 tables and 0 views gives
                    ' '3 Tables, 0 Views' with an active link.
                    For Each objTable As BelvoNor.Engine.Base.DatabaseSchemaItem In objDatabase.Schema
                        Select Case objTable.TABLE_TYPE
                            Case BelvoNor.Engine.Base.DatabaseSchemaItem.TableTypeEnum.Table
                                intTableCount += 1
                            Case BelvoNor.Engine.Base.DatabaseSchemaItem.TableTypeEnum.View
                                intViewsCount += 1
                            Case Else
                                intOtherCount += 1
                        End Select
                    Next
                    objText.Append("<a id='" & objDatabase.Server.Name & "#" & objDatabase.Name & "' href='db_objects'")
                    If intTableCount = 0 And intViewsCount = 0 Then
                        objText.Append(" style='color: black;' disabled")
                    End If
                    objText.Append(">")
                    objText.Append(intTableCount.ToString & " Tables, " & intViewsCount.ToString & " Views")
                    objText.Append("</a></td>")
                Catch ex As Exception
                    objText.Length = 0
                    objText.Append("<td align='left'><b>Database Objects</b><br>No objects available</td>")
                End Try

                strHTML.Append(objText)
                strHTML.AppendLine("</tr></table>")
                strHTML.AppendLine("</td></tr>")

                ' Database Information - Alerts
                Dim objImageAlerts As String = "alerts_unknown"
                objText.Length = 0
                ' Same counting, icon and wording rules as the server alerts section, except that
                ' unreadable counts fall back to zeros and the link target is 'db_alert_list'.
                Try

                    Dim intErrors As Integer = 0
                    Dim intWarnings As Integer = 0
                    Dim intInfo As Integer = 0
                    Try
                        With objDatabase.StatusActiveAlerts
                            intErrors = .Errors
                            intWarnings = .Warnings
                            intInfo = .Info
                        End With
                    Catch ex As Exception
                        intErrors = 0
                        intWarnings = 0
                        intInfo = 0
                    End Try

                    objText.Append("<b>Database Active Alerts</b><br>")
                    objText.Append("<a id='" & objDatabase.Server.Name & "#" & objDatabase.Name & "' href='db_alert_list'")
                    If intErrors = 0 And intWarnings = 0 And intInfo = 0 Then
                        objText.Append(" style='color: black;' disabled")
                        objImageAlerts = "alerts_ok"
                    ElseIf intErrors > 0 Then
                        objImageAlerts = "alerts_error"
                    ElseIf intWarnings > 0 Then
                        objImageAlerts = "alerts_warning"
                    Else
                        objImageAlerts = "alerts_ok"
                    End If
                    objText.Append(">")
                    objText.Append("<span>")
                    If intErrors = 1 Then
                        objText.Append(intErrors.ToString & " Error, ")
                    Else
                        objText.Append(intErrors.ToString & " Errors, ")
                    End If
                    If intWarnings = 1 Then
                        objText.Append(intWarnings.ToString & " Warning, ")
                    Else
                        objText.Append(intWarnings.ToString & " Warnings, ")
                    End If
                    objText.Append(intInfo.ToString & " Information")
                    objText.Append("</span></a>")
                Catch ex As Exception
                    objText.Length = 0
                    objImageAlerts = "alerts_unknown"
                    objText.Append(ex.Message)
                End Try

                strHTML.AppendLine("<tr><td>")
                strHTML.AppendLine("<table style='width:100%; height:100%'><tr>")
                strHTML.AppendLine("<td width='26'><img src='res:" & objImageAlerts & "'></img></td>")
                strHTML.AppendLine("<td align='left'>")
                strHTML.Append(objText)
                strHTML.AppendLine("</td>")
                strHTML.AppendLine("</tr></table>")
                strHTML.AppendLine("</td></tr>")


            End If

            strHTML.AppendLine("</table>")

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

        Return strHTML

    End Function

    ''' <summary>
    ''' Builds the gallery box for one database: a framed '[server] database' title, the detailed
    ''' DatabaseHTMLInfo block and, with bolLoadImages, a file-usage chart and a connections chart.
    ''' Exceptions are logged, and the partly built HTML is returned.
    ''' </summary>
    Public Function DatabaseHTMLGallery(ByRef objDatabase As Database, ByVal bolLoadImages As Boolean) As System.Text.StringBuilder
        Dim strHTML As New System.Text.StringBuilder
        Dim strText As New System.Text.StringBuilder
        Try

            ' All popup ids and 'dyn:' URLs use this id, which HtmlWindow1_ResourceRequested
            ' splits on '#'. For example, server 'HOST\INST' and database 'Sales' give
            ' 'HOST$INST#Sales'. The later Replace calls on it find no backslash left.
            Dim strDatabaseId As String = objDatabase.Server.Name.Replace("\", "$") & "#" & objDatabase.Name.Replace("\", "$")
            strHTML.AppendLine("<table style='width:100%; cursor:default;' cellpadding='0' cellspacing='0'>            <thead>            <tr>            <td width='5px' height='18px'>            <img src='res:BoxHeaders_r2_c2'/>            </td>            <td height='18px' style='background: url(res:BoxHeaders_r2_c3);'>            <span style='font-size:8pt; color: LightYellow;'>[" & objDatabase.Server.Name & "] <B>" & objDatabase.Name & "</B></span>            </td>            <td width='9px' height='18px'>            <img src='res:BoxHeaders_r2_c4'/>            </td>            </tr>            </thead>            <tbody>            <tr>            <td width='4px' style='border-left: solid 1px  #808080'>            <img src='res:_1px'></img>            </td>            <td>")

            strHTML.AppendLine("<table style='width:100%; height:100%; font-size:8pt; font-family:Tahoma;' cellpadding='0' cellspacing='0'><tr>")

            strHTML.AppendLine("<td>")
            strHTML.Append(DatabaseHTMLInfo(objDatabase, False, False))
            strHTML.AppendLine("</td>")

            If bolLoadImages Then

                ' Disk Usage

                strHTML.AppendLine("<td align='center' width='200px'><table width='100%'><tr><td width='30px'><a href='popup_chart_files" & strDatabaseId.Replace("\", "$") & "'><img titleid='popup_chart_files" & strDatabaseId.Replace("\", "$") & "' src='res:pie_chart'/></a></td><td nowrap='true'><a href='popup_chart_files" & strDatabaseId.Replace("\", "$") & "'><b>Disk usage</b></a></td></tr></table>")
                strHTML.AppendLine("<img titleid='popup_chart_files" & strDatabaseId.Replace("\", "$") & "' src='dyn:chart_files|" & strDatabaseId.Replace("\", "$") & "|'></img>")
                ' The files popup is always emitted and its links are never disabled, unlike the
                ' connections cell below.
                strHTML.AppendLine("Total size: " & objDatabase.Cache.Size)

                strHTML.AppendLine("<popup id='popup_chart_files" & strDatabaseId.Replace("\", "$") & "'>")
                strHTML.AppendLine("<img src='dyn:chart_files_popup|" & strDatabaseId.Replace("\", "$") & "|'></img>")
                strHTML.AppendLine("</popup>")
                strHTML.AppendLine("</td>")

                Dim strTooltipProcess As String = ""
                ' Counted from the database cache without a connection check. As in the server
                ' gallery, zero disables both links and leaves out the popup.
                Dim intProcessCount As Integer = objDatabase.Cache.Connections.Count()
                If intProcessCount = 0 Then
                    strTooltipProcess = " disabled"
                End If
                strHTML.AppendLine("<td align='center' width='200px'><table width='100%'><tr><td width='30px'><a href='popup_chart_dbconn" & strDatabaseId.Replace("\", "$") & "'" & strTooltipProcess & "><img titleid='popup_chart_dbconn" & strDatabaseId.Replace("\", "$") & "' src='res:pie_chart'/></a></td><td nowrap='true'><a href='popup_chart_dbconn" & strDatabaseId.Replace("\", "$") & "'" & strTooltipProcess & "><b>Active connections</b></a></td></tr></table>")
                strHTML.AppendLine("<img titleid='popup_chart_dbconn" & strDatabaseId.Replace("\", "$") & "' src='dyn:chart_dbconn|" & strDatabaseId.Replace("\", "$") & "|'></img>")
                strHTML.AppendLine("Total: " & intProcessCount.ToString)
                If strTooltipProcess = "" Then
                    strHTML.AppendLine("<popup id='popup_chart_dbconn" & strDatabaseId.Replace("\", "$") & "'>")
                    strHTML.AppendLine("<img src='dyn:chart_dbconn_popup|" & strDatabaseId.Replace("\", "$") & "|'></img>")
                    strHTML.AppendLine("</popup>")
                End If
                strHTML.AppendLine("</td>")
            End If

            strHTML.AppendLine("</tr></table>")
            strHTML.AppendLine("</td><td width='9px' style='background: url(res:BoxHeaders_r3_c5);'>            <img src='res:_1px'></img>             </td>            </tr>            </tbody>            <tfoot>            <tr>            <td width='5px' height='7px' >            <img src='res:BoxHeaders_r5_c2'></img>            </td>            <td height='7px'  style='background: url(res:BoxHeaders_r5_c8);'>            <img src='res:BoxHeaders_r5_c3'></img>            </td>            <td width='9px' height='7px' >            <img src='res:BoxHeaders_r5_c5'></img>            </td>            </tr>            </tfoot>            </table>")

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
        Return strHTML
    End Function

    ''' <summary>
    ''' Framed thumbnail for one database around the detailed DatabaseHTMLInfo block. The length
    ''' test counts server and database name plus 3 for '[', ']' and the space. When the sum exceeds
    ''' 32, the combined string, including '&lt;B&gt;', is cut to 32 characters. For example, server
    ''' 'SRV01' (5) and a 30-character database give 38, so '[SRV01] &lt;B&gt;' (11 characters) is
    ''' followed by the first 21 characters of the name and '&lt;/B&gt;...'.
    ''' </summary>
    Public Function DatabaseHTMLThumb(ByVal objDatabase As Database) As System.Text.StringBuilder
        Dim strHTML As New System.Text.StringBuilder
        Dim strText As New System.Text.StringBuilder
        Dim strDatabaseName As String = ""
        Try

            If objDatabase.Server.Name.Length + objDatabase.Name.Length + 3 > 32 Then
                strDatabaseName = ("[" & objDatabase.Server.Name & "] <B>" & objDatabase.Name).Substring(0, 32) & "</B>..."
            Else
                strDatabaseName = "[" & objDatabase.Server.Name & "] <B>" & objDatabase.Name & "</B>"
            End If

            strHTML.AppendLine("<table style='width:100%; height:100%; cursor:default;' cellpadding='0' cellspacing='0'>")
            strHTML.AppendLine("<thead>")
            strHTML.AppendLine("<tr>")
            strHTML.AppendLine("<td width='5px' height='18px'>")
            strHTML.AppendLine("<img src='res:BoxHeaders_r2_c2'/>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td nowrap='true' height='18px' style='background: url(res:BoxHeaders_r2_c3);'>")
            strHTML.AppendLine("<span style='font-size:8pt; color: LightYellow;'>")
            strHTML.AppendLine("<b>" & strDatabaseName & "</b>")
            strHTML.AppendLine("</span>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td width='9px' height='18px'>")
            strHTML.AppendLine("<img src='res:BoxHeaders_r2_c4'/>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("</tr>")
            strHTML.AppendLine("</thead>")

            strHTML.AppendLine("<tbody>")
            strHTML.AppendLine("<tr>")
            strHTML.AppendLine("<td width='4px' style='border-left: solid 1px  #808080'>")
            strHTML.AppendLine("<img src='res:_1px'></img>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td>")

            ' The detailed layout fills the body; only the title above is shortened.
            strHTML.Append(DatabaseHTMLInfo(objDatabase, False, False))

            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td width='9px' style='background: url(res:BoxHeaders_r3_c5);'>")
            strHTML.AppendLine("<img src='res:_1px'></img>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("</tr>")
            strHTML.AppendLine("</tbody>")

            strHTML.AppendLine("<tfoot>")
            strHTML.AppendLine("<tr>")
            strHTML.AppendLine("<td width='5px' height='7px' >")
            strHTML.AppendLine("<img src='res:BoxHeaders_r5_c2'></img>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td height='7px'  style='background: url(res:BoxHeaders_r5_c8);'>")
            strHTML.AppendLine("<img src='res:BoxHeaders_r5_c3'></img>")
            strHTML.AppendLine("</td><td width='9px' height='7px' >")
            strHTML.AppendLine("<img src='res:BoxHeaders_r5_c5'></img>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("</tr>")
            strHTML.AppendLine("</tfoot>")

            strHTML.AppendLine("</table>")

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

        Return strHTML

    End Function

    ''' <summary>
    ''' Thin-header frame around the compact DatabaseHTMLInfo row. bolShowColumns selects the
    ''' two-line Columns name format; LoadHtmlViewAsync passes True for 'columns' divs and False for
    ''' 'list' divs.
    ''' </summary>
    Public Function DatabaseHTMLList(ByVal objDatabase As Database, ByVal bolShowColumns As Boolean) As System.Text.StringBuilder
        Dim strHTML As New System.Text.StringBuilder
        Dim strText As New System.Text.StringBuilder
        Dim strDatabaseName As String = ""
        Try

            strHTML.AppendLine("<table style='width:100%; height:100%; cursor:default;' cellpadding='0' cellspacing='0'>")
            strHTML.AppendLine("<thead>")
            strHTML.AppendLine("<tr>")
            strHTML.AppendLine("<td width='5px' height='5px'>")
            strHTML.AppendLine("<img src='res:BoxHeaders_r2_c2_s'/>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td nowrap='true' height='5px' style='background: url(res:BoxHeaders_r2_c3_s);'>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td width='9px' height='5px'>")
            strHTML.AppendLine("<img src='res:BoxHeaders_r2_c4_s'/>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("</tr>")
            strHTML.AppendLine("</thead>")

            strHTML.AppendLine("<tbody>")
            strHTML.AppendLine("<tr>")
            strHTML.AppendLine("<td width='4px' style='border-left: solid 1px  #808080'>")
            strHTML.AppendLine("<img src='res:_1px'></img>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td>")

            strHTML.Append(DatabaseHTMLInfo(objDatabase, True, bolShowColumns))

            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td width='9px' style='background: url(res:BoxHeaders_r3_c5);'>")
            strHTML.AppendLine("<img src='res:_1px'></img>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("</tr>")
            strHTML.AppendLine("</tbody>")

            strHTML.AppendLine("<tfoot>")
            strHTML.AppendLine("<tr>")
            strHTML.AppendLine("<td width='5px' height='7px' >")
            strHTML.AppendLine("<img src='res:BoxHeaders_r5_c2'></img>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("<td height='7px'  style='background: url(res:BoxHeaders_r5_c8);'>")
            strHTML.AppendLine("<img src='res:BoxHeaders_r5_c3'></img>")
            strHTML.AppendLine("</td><td width='9px' height='7px' >")
            strHTML.AppendLine("<img src='res:BoxHeaders_r5_c5'></img>")
            strHTML.AppendLine("</td>")
            strHTML.AppendLine("</tr>")
            strHTML.AppendLine("</tfoot>")

            strHTML.AppendLine("</table>")

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

        Return strHTML

    End Function

#End Region

#End Region

#Region "GUI"

    ''' <summary>
    ''' Lets LoadHtmlViewAsync run UpdateStatusFilter on the UI thread through Invoke.
    ''' </summary>
    Private Delegate Sub UpdateStatusFilterDelegate(ByVal intCountErrors As Integer, ByVal intCountWarnings As Integer, ByVal intCountInfo As Integer)
    ''' <summary>
    ''' Writes the counts onto the three severity buttons, singular only for exactly 1; counts 1, 0,
    ''' 2 give '1 Error', '0 Warnings' and '2 Informations'. Text is assigned only when it differs,
    ''' so an unchanged count leaves the button alone. Nothing happens while the form is hidden, and
    ''' any error is ignored.
    ''' </summary>
    Private Sub UpdateStatusFilter(ByVal intCountErrors As Integer, ByVal intCountWarnings As Integer, ByVal intCountInfo As Integer)
        Try
            If Not Me.Visible Then Exit Sub

            If intCountErrors = 1 Then
                If btErrors.Text <> intCountErrors.ToString & " Error" Then
                    btErrors.Text = intCountErrors.ToString & " Error"
                End If
            Else
                If btErrors.Text <> intCountErrors.ToString & " Errors" Then
                    btErrors.Text = intCountErrors.ToString & " Errors"
                End If
            End If

            If intCountWarnings = 1 Then
                If btWarnings.Text <> intCountWarnings.ToString & " Warning" Then
                    btWarnings.Text = intCountWarnings.ToString & " Warning"
                End If
            Else
                If btWarnings.Text <> intCountWarnings.ToString & " Warnings" Then
                    btWarnings.Text = intCountWarnings.ToString & " Warnings"
                End If
            End If

            If intCountInfo = 1 Then
                If btInformation.Text <> intCountInfo.ToString & " Information" Then
                    btInformation.Text = intCountInfo.ToString & " Information"
                End If
            Else
                If btInformation.Text <> intCountInfo.ToString & " Informations" Then
                    btInformation.Text = intCountInfo.ToString & " Informations"
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The parameters match UpdateNode, so the worker can pass them to Invoke as an Object array.
    ''' </summary>
    Private Delegate Sub UpdateNodeDelegate(ByRef objElement As HTMLayout.Element, ByVal strServerName As String, ByVal strDatabaseName As String, ByVal enuCurrentStatus As SQLServerBASE.CurrentStatusEnum, ByVal strHtml As String)
    ''' <summary>
    ''' Replaces the content of one placeholder div with freshly built HTML. It then sets the div's
    ''' background colour, a 'state' attribute of Error, Warning or Ok, and a display value taken
    ''' from the matching severity button. btErrors_Click, btWarnings_Click and btInformation_Click
    ''' select divs by that state attribute. The whole update is skipped while one of this object's
    ''' popups is open.
    ''' </summary>
    Private Sub UpdateNode(ByRef objElement As HTMLayout.Element, ByVal strServerName As String, ByVal strDatabaseName As String, ByVal enuCurrentStatus As SQLServerBASE.CurrentStatusEnum, ByVal strHtml As String)
        Try

            If Not Me.Visible Then Exit Sub

            ' Popup ids end with the '$'-escaped server name for server charts and contain
            ' 'server$#database$' for database charts, such as 'popup_chart_diskHOST$INST' or
            ' 'popup_chart_filesHOST$INST#Sales'. If a visible popup belongs to this element, the
            ' method returns without touching it, so new HTML does not replace a popup the user is
            ' reading. The next pass of LoadHtmlViewAsync tries again.
            For Each e As HTMLayout.Element In objElement.FindAllByCSS("POPUP")
                If Not e.IsVisible Then
                    ' Nothing to do!
                ElseIf strDatabaseName = "" Then
                    If e.Id.EndsWith(strServerName.Replace("\", "$")) Then
                        Exit Sub
                    End If
                ElseIf e.Id.Contains(strServerName.Replace("\", "$") & "#" & strDatabaseName.Replace("\", "$")) Then
                    Exit Sub
                End If
            Next

            objElement.SetHtml(CType(0, HTMLayout.SetTextType), strHtml, New Object)

            ' Attributes values by default
            Dim strColor As String = c_strStatusColorOk
            Dim strState As String = "Ok"
            Dim strDisplay As String = "block"

            ' Disconnected is filed under Error, so it is hidden and shown with the errors button
            ' while keeping its gray colour. A status outside the four cases keeps the defaults:
            ' white, state 'Ok', displayed.
            Select Case enuCurrentStatus
                Case SQLServerBASE.CurrentStatusEnum.Disconnected
                    strState = "Error"
                    strColor = c_strStatusColorFail
                    If Not btErrors.Checked Then strDisplay = "none"
                Case SQLServerBASE.CurrentStatusEnum.Error
                    strState = "Error"
                    strColor = c_strStatusColorError
                    If Not btErrors.Checked Then strDisplay = "none"
                Case SQLServerBASE.CurrentStatusEnum.Warning
                    strState = "Warning"
                    strColor = c_strStatusColorWarning
                    If Not btWarnings.Checked Then strDisplay = "none"
                Case SQLServerBASE.CurrentStatusEnum.Ok
                    strState = "Ok"
                    strColor = c_strStatusColorOk
                    If Not btInformation.Checked Then strDisplay = "none"
            End Select
            objElement.StyleAttributes.Item("background-color") = strColor
            objElement.Attributes.Item("state") = strState
            objElement.StyleAttributes.Item("display") = strDisplay
            ' Update applies the changed style and attributes so the div redraws with its new
            ' colour and visibility.
            objElement.Update()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Starts the page HTML: the style block for the two containers and the 'Dashboard for:' title
    ''' that matches StatusView and the tree selection. For group or server views with several
    ''' selections, the title names the group or server only when all selections share it. Two
    ''' selections in group 'A' give the 'A' group title, while groups 'A' and 'B' give the generic
    ''' one. Any exception returns an empty builder, and the page then has no title.
    ''' </summary>
    Private Function GetHtmlHeaderText() As System.Text.StringBuilder
        Try
            Dim sbHeader As New System.Text.StringBuilder
            sbHeader.AppendLine("<html><meta content=""text/html; charset=utf-8"" http-equiv=""content-type"" /><head>")
            sbHeader.AppendLine("<style type='text/css'>")
            sbHeader.AppendLine("#horizontal-container {height:100%%; width:100%%; overflow:auto; flow:h-flow;}")
            sbHeader.AppendLine("#gallery-container {height:100%%; width:100%%; overflow:auto;}")
            sbHeader.AppendLine("</style>")
            sbHeader.AppendLine("</head><body>")

            sbHeader.Append("<span><font style='color: black; font-size: 13pt;'>Dashboard for: ")
            Select Case StatusView
                Case StatusViewEnum.AllServers
                    sbHeader.Append("<B>ALL SERVERS</B>")
                Case StatusViewEnum.SelectedServers
                    sbHeader.Append("<B>SELECTED SERVERS</B>")
                Case StatusViewEnum.ServersOnServersGroup
                    ' With no selection the title stays generic; with one selection it names that
                    ' selection's group.
                    Select Case EnterpriseModule.GlobalTreeServer.SelectedItems.Count
                        Case 0
                            sbHeader.Append("<B>SERVERS</B> in <B>SELECTED GROUP</B>")
                        Case 1
                            sbHeader.Append("<B>'" & EnterpriseModule.GlobalTreeServer.SelectedItems(0).GroupName & "'</B> group <B>SERVERS</B>")
                        Case Else
                            ' bolIsOneGroup is set True as soon as a second group name turns up.
                            ' From then on it suppresses the single-group title.
                            Dim bolIsOneGroup As Boolean = False
                            Dim strGroupName As String = EnterpriseModule.GlobalTreeServer.SelectedItems(0).GroupName
                            For Each ts As TreeSelection In EnterpriseModule.GlobalTreeServer.SelectedItems
                                If ts.GroupName <> strGroupName Then
                                    sbHeader.Append("<B>SERVERS</B> in all <B>SELECTED GROUPS</B>")
                                    bolIsOneGroup = True
                                    Exit For
                                End If
                            Next
                            If Not bolIsOneGroup Then
                                sbHeader.Append("<B>'" & strGroupName & "'</B> group <B>SERVERS</B>")
                            End If
                    End Select
                Case StatusViewEnum.AllDatabases
                    sbHeader.Append("<B>ALL DATABASES</B>")
                Case StatusViewEnum.SelectedDatabases
                    sbHeader.Append("<B>SELECTED DATABASES</B>")
                Case StatusViewEnum.DatabasesOnServer
                    ' Same pattern by server name: one server is named, and several different
                    ' servers collapse to 'SELECTED SERVERS'.
                    Select Case EnterpriseModule.GlobalTreeServer.SelectedItems.Count
                        Case 0
                            sbHeader.Append("<B>DATABASES</B> on <B>SELECTED SERVER</B>")
                        Case 1
                            sbHeader.Append("<B>DATABASES</B> on server <B>'" & EnterpriseModule.GlobalTreeServer.SelectedItems(0).ServerName & "'</B>")
                        Case Else
                            ' bolIsOneServer is set True when a second server name turns up; the
                            ' common server is named only if it stays False.
                            Dim bolIsOneServer As Boolean = False
                            Dim strServerName As String = EnterpriseModule.GlobalTreeServer.SelectedItems(0).ServerName
                            For Each ts As TreeSelection In EnterpriseModule.GlobalTreeServer.SelectedItems
                                If ts.ServerName <> strServerName Then
                                    sbHeader.Append("<B>DATABASES</B> on <B>SELECTED SERVERS</B>")
                                    bolIsOneServer = True
                                    Exit For
                                End If
                            Next
                            If Not bolIsOneServer Then
                                sbHeader.Append("<B>DATABASES</B> on server <B>'" & strServerName & "'</B>")
                            End If
                    End Select
                Case StatusViewEnum.DatabasesOnServersGroup
                    ' Same pattern by group name, for the databases of the selected groups.
                    Select Case EnterpriseModule.GlobalTreeServer.SelectedItems.Count
                        Case 0
                            sbHeader.Append("<B>DATABASES</B> in <B>SELECTED GROUP</B>")
                        Case 1
                            sbHeader.Append("<B>DATABASES</B> in group <B>'" & EnterpriseModule.GlobalTreeServer.SelectedItems(0).GroupName & "'</B>")
                        Case Else
                            Dim bolIsOneGroup As Boolean = False
                            Dim strGroupName As String = EnterpriseModule.GlobalTreeServer.SelectedItems(0).GroupName
                            For Each ts As TreeSelection In EnterpriseModule.GlobalTreeServer.SelectedItems
                                If ts.GroupName <> strGroupName Then
                                    sbHeader.Append("<B>DATABASES</B> in <B>SELECTED GROUPS</B>")
                                    bolIsOneGroup = True
                                    Exit For
                                End If
                            Next
                            If Not bolIsOneGroup Then
                                sbHeader.Append("<B>DATABASES</B> in group <B>'" & strGroupName & "'</B>")
                            End If
                    End Select
            End Select
            sbHeader.Append("</font></span>")
            sbHeader.Append("<hr>")
            Return sbHeader
        Catch ex As Exception
            Return New Text.StringBuilder
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the whole page: the header, a container chosen by the view mode and one empty div
    ''' per selected object. Each div's 'type' carries the view mode, 'name' says server or
    ''' database, and 'id' holds the server name or 'server#database'. It then restarts the refresh
    ''' thread, which fills the divs. Nothing is rendered here, so the boxes stay empty until the
    ''' first pass reaches each one.
    ''' </summary>
    Private Sub LoadHtmlView()

        Try
            '' Store last displayed view
            m_arrLastSelectedObjects = Me.SelectedObjects

            ''Define Header
            Dim saView As New System.Text.StringBuilder
            ' The snapshot just taken is the same list object as m_arrCurrentlySelectedObjects. It
            ' stays the old list only because RefreshStatusObjects assigns a new one.
            saView.Append(GetHtmlHeaderText)

            ' Gallery and List stack the boxes vertically in gallery-container. Thumbnails,
            ' Columns and any other text use horizontal-container, whose h-flow lays boxes out
            ' horizontally. The button text must match these literal names;
            ' btnViewMode_DropDownItemClicked copies it from the clicked menu item.
            Select Case btnViewMode.Text
                Case "Gallery", "List"
                    saView.AppendLine("<div id='gallery-container'>")
                Case "Thumbnails", "Columns"
                    saView.AppendLine("<div id='horizontal-container'>")
                Case Else
                    saView.AppendLine("<div id='horizontal-container'>")
            End Select

            ' An object that is neither exactly a SQLServer nor a Database, or a view mode not
            ' listed, produces no div.
            For Each objObject As Object In Me.SelectedObjects
                Select Case btnViewMode.Text
                    Case "Gallery"
                        If objObject.GetType Is GetType(SQLServer) Then
                            Dim objServer As SQLServer = objObject
                            ' Ids hold the raw names. LoadHtmlViewAsync looks servers up by this
                            ' id and splits database ids on '#'.
                            saView.AppendLine("<div type='gallery' style='width: 98%; height:180px; margin: 4px;' name='server' id='" & objServer.Name & "'>")
                            saView.AppendLine("</div>")
                        ElseIf objObject.GetType Is GetType(Database) Then
                            Dim objDatabase As Database = objObject
                            saView.AppendLine("<div type='gallery' style='width: 98%; height:180px; margin: 4px;' name='database' id='" & objDatabase.Server.Name & "#" & objDatabase.Name & "'>")
                            saView.AppendLine("</div>")
                        End If
                    Case "Thumbnails"
                        If objObject.GetType Is GetType(SQLServer) Then
                            Dim objServer As SQLServer = objObject
                            saView.AppendLine("<div type='thumb' style='width: 240px; height: 180px; margin: 4px;' name='server' id='" & objServer.Name & "'>")
                            saView.AppendLine("</div>")
                        ElseIf objObject.GetType Is GetType(Database) Then
                            Dim objDatabase As Database = objObject
                            saView.AppendLine("<div type='thumb' style='width: 240px; height: 180px; margin: 4px;' name='database' id='" & objDatabase.Server.Name & "#" & objDatabase.Name & "'>")
                            saView.AppendLine("</div>")
                        End If
                    Case "List"
                        If objObject.GetType Is GetType(SQLServer) Then
                            Dim objServer As SQLServer = objObject
                            saView.AppendLine("<div type='list' style='width: 98%; height: 24px; margin: 4px;' name='server' id='" & objServer.Name & "'>")
                            saView.AppendLine("</div>")
                        ElseIf objObject.GetType Is GetType(Database) Then
                            Dim objDatabase As Database = objObject
                            saView.AppendLine("<div type='list' style='width: 98%; height: 24px; margin: 4px;' name='database' id='" & objDatabase.Server.Name & "#" & objDatabase.Name & "'>")
                            saView.AppendLine("</div>")
                        End If
                    Case "Columns"
                        If objObject.GetType Is GetType(SQLServer) Then
                            Dim objServer As SQLServer = objObject
                            saView.AppendLine("<div type='columns' style='width: 240px; height: 24px; margin: 4px;' name='server' id='" & objServer.Name & "'>")
                            saView.AppendLine("</div>")
                        ElseIf objObject.GetType Is GetType(Database) Then
                            Dim objDatabase As Database = objObject
                            saView.AppendLine("<div type='columns' style='width: 240px; height: 24px; margin: 4px;' name='database' id='" & objDatabase.Server.Name & "#" & objDatabase.Name & "'>")
                            saView.AppendLine("</div>")
                        End If
                End Select
            Next
            saView.AppendLine("</div>")
            saView.AppendLine("</body></html>")
            ' The page must be in place before the worker starts, because the worker reads
            ' HtmlWindow1.RootElement right away.
            SetHtmlText(saView.ToString)

            ' Both threads share this flag. The old loop sees False and ends, and the flag must be
            ' True again before the new thread checks its loop condition.
            m_bolUpdateView = False
            If Not m_trdUpdate Is Nothing Then
                m_trdUpdate.Abort()
                m_trdUpdate = Nothing
            End If
            m_bolUpdateView = True

            'Initialize Data load
            m_trdUpdate = New System.Threading.Thread(AddressOf LoadHtmlViewAsync)
            m_trdUpdate.Start()

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Delegate Sub SetHtmlTextDelegate(ByVal strHtml As String)
    ''' <summary>
    ''' Loads the full page into HtmlWindow1 and forces a repaint. It is skipped while the form is
    ''' hidden, and failures are ignored.
    ''' </summary>
    Private Sub SetHtmlText(ByVal strHtml As String)
        Try
            If Not Me.Visible Then Exit Sub

            'Initialize HTML
            Me.HtmlWindow1.Text = strHtml

            HtmlWindow1.Update()
        Catch ex As Exception
            ' No error treatment
        End Try
    End Sub

    ''' <summary>
    ''' Worker-thread loop that keeps the placeholder divs current. Each pass refreshes the cache of
    ''' every server div and then every database div. It renders each one with the builder that
    ''' matches the div's type, tallies its status, hands the HTML to UpdateNode, and finally passes
    ''' the totals to UpdateStatusFilter. The loop stops when the root element becomes invalid, the
    ''' form is hidden or m_bolUpdateView is False.
    ''' </summary>
    Private Sub LoadHtmlViewAsync()


        Try

            ' True only during the first pass. The counters start from zero and are pushed to the
            ' buttons after each element, so the buttons count up while the page loads, and
            ' elements are spaced 30 ms apart instead of m_intInterval.
            Dim bolLoadingTree As Boolean = True
            Dim sbData As New System.Text.StringBuilder
            Dim bolDataLocked As Boolean = False
            Dim rootElement As HTMLayout.Element = Me.HtmlWindow1.RootElement

            ' A page with no root element ends the thread at once; nothing restarts it until the
            ' next LoadHtmlView.
            If rootElement Is Nothing Then Exit Sub

            ' For example, with three displayed servers and a 500 ms interval, the first pass
            ' takes about 3 × 30 ms plus the 1000 ms pause in Finally. Later passes take about 3 ×
            ' 500 ms plus 1000 ms, plus the time spent refreshing caches.
            Do While rootElement.IsValid And Me.Visible And m_bolUpdateView

                ' The counts start at zero each pass, so the buttons reflect only the elements
                ' handled in this pass.
                Dim intCountErrors As Integer = 0
                Dim intCountWarnings As Integer = 0
                Dim intCountInfo As Integer = 0

                ' An exception anywhere in a pass, such as a failed lookup, abandons the rest of
                ' that pass. The Finally pause follows, and the next pass starts again from the
                ' first server.
                Try

                    If bolDataLocked Then
                        ''Do nothing
                    Else
                        bolDataLocked = True

                        If bolLoadingTree Then
                            If Me.InvokeRequired Then
                                Me.Invoke(New UpdateStatusFilterDelegate(AddressOf UpdateStatusFilter), New Object() {0, 0, 0})
                            Else
                                UpdateStatusFilter(0, 0, 0)
                            End If
                        End If

                        ' Update servers
                        For Each objElement As HTMLayout.Element In rootElement.FindAllByCSS("DIV[name=server]")

                            ' The div id is the raw server name set by LoadHtmlView. Only
                            ' connected servers get their cache refreshed; a disconnected one is
                            ' still rendered, and the builders show it as unknown.
                            Dim objServer As SQLServer = Servers.Item(objElement.Id)

                            If objServer.IsConnected Then
                                objServer.Cache.UpdateAllCache()
                            End If

                            ' The div's type attribute picks the builder: gallery with charts,
                            ' thumb, list, or columns, which is the list with the Columns name
                            ' cut. Any other type gives empty HTML.
                            If objElement.Attributes.Item("type") = "gallery" Then
                                sbData = ServerHTMLGallery(objServer, True)
                            ElseIf objElement.Attributes.Item("type") = "thumb" Then
                                sbData = ServerHTMLThumb(objServer)
                            ElseIf objElement.Attributes.Item("type") = "list" Then
                                sbData = ServerHTMLList(objServer, False)
                            ElseIf objElement.Attributes.Item("type") = "columns" Then
                                sbData = ServerHTMLList(objServer, True)
                            Else
                                sbData = New System.Text.StringBuilder
                            End If

                            ' A server that is not connected is reported as Disconnected whatever
                            ' its cache says. Error and Disconnected both add to the error count.
                            Dim enuCurrentStatus As SQLServerBASE.CurrentStatusEnum = SQLServerBASE.CurrentStatusEnum.Disconnected
                            If objServer.IsConnected Then
                                enuCurrentStatus = objServer.Cache.CurrentStatus
                            End If

                            Select Case enuCurrentStatus
                                Case SQLServerBASE.CurrentStatusEnum.Error, SQLServerBASE.CurrentStatusEnum.Disconnected
                                    intCountErrors += 1
                                Case SQLServerBASE.CurrentStatusEnum.Warning
                                    intCountWarnings += 1
                                Case SQLServerBASE.CurrentStatusEnum.Ok
                                    intCountInfo += 1
                            End Select

                            ' UpdateNode touches HTML elements and buttons, so it runs on the UI
                            ' thread through Invoke whenever the worker is not already on it.
                            ' Invoke waits until UpdateNode has finished.
                            If Me.InvokeRequired Then
                                Me.Invoke(New UpdateNodeDelegate(AddressOf UpdateNode), New Object() {objElement, objServer.Name, "", enuCurrentStatus, sbData.ToString})
                            Else
                                UpdateNode(objElement, objServer.Name, "", enuCurrentStatus, sbData.ToString)
                            End If

                            If bolLoadingTree Then
                                If Me.InvokeRequired Then
                                    Me.Invoke(New UpdateStatusFilterDelegate(AddressOf UpdateStatusFilter), New Object() {intCountErrors, intCountWarnings, intCountInfo})
                                Else
                                    UpdateStatusFilter(intCountErrors, intCountWarnings, intCountInfo)
                                End If
                            End If
                            ' A server whose severity button is off is still updated and hidden by
                            ' UpdateNode, but Continue For skips its pause, so hidden elements
                            ' cost no waiting time. Disconnected servers skip this check and
                            ' always pause.
                            If objServer.IsConnected Then
                                Select Case objServer.Cache.CurrentStatus
                                    Case SQLServerBASE.CurrentStatusEnum.Error, SQLServerBASE.CurrentStatusEnum.Disconnected
                                        If Not btErrors.Checked Then
                                            Continue For
                                        End If
                                    Case SQLServerBASE.CurrentStatusEnum.Warning
                                        If Not btWarnings.Checked Then
                                            Continue For
                                        End If
                                    Case SQLServerBASE.CurrentStatusEnum.Ok
                                        If Not btInformation.Checked Then
                                            Continue For
                                        End If
                                End Select
                            End If

                            If Not bolLoadingTree Then
                                System.Threading.Thread.Sleep(m_intInterval)
                            Else
                                System.Threading.Thread.Sleep(30)
                            End If
                        Next

                        ' Update databases
                        For Each objElement As HTMLayout.Element In rootElement.FindAllByCSS("DIV[name=database]")

                            ' Database div ids are 'server#database'. The first part finds the
                            ' server and the second finds the database in its DatabasesCached
                            ' collection. Databases of a server that is not found get neither
                            ' update nor pause. Those of a disconnected server keep their old HTML
                            ' but still wait.
                            Dim aryTemp() As String = objElement.Id.Split("#"c)
                            Dim objServer As SQLServer = Servers.Item(aryTemp(0).ToString)

                            If Not objServer Is Nothing Then
                                If objServer.IsConnected Then

                                    Dim objDatabase As Database = objServer.DatabasesCached().Item(aryTemp(1).ToString)

                                    ' The database cache is refreshed before rendering, so the
                                    ' builders and the status checks below see current values.
                                    objDatabase.Cache.UpdateAllCache()

                                    If objElement.Attributes.Item("type") = "gallery" Then
                                        sbData = DatabaseHTMLGallery(objDatabase, True)
                                    ElseIf objElement.Attributes.Item("type") = "thumb" Then
                                        sbData = DatabaseHTMLThumb(objDatabase)
                                    ElseIf objElement.Attributes.Item("type") = "list" Then
                                        sbData = DatabaseHTMLList(objDatabase, False)
                                    ElseIf objElement.Attributes.Item("type") = "columns" Then
                                        sbData = DatabaseHTMLList(objDatabase, True)
                                    Else
                                        sbData = New System.Text.StringBuilder
                                    End If

                                    ' Database status comes straight from the cache, and
                                    ' Disconnected counts as an error, as it does for servers.
                                    Select Case objDatabase.Cache.CurrentStatus
                                        Case SQLServerBASE.CurrentStatusEnum.Error, SQLServerBASE.CurrentStatusEnum.Disconnected
                                            intCountErrors += 1
                                        Case SQLServerBASE.CurrentStatusEnum.Warning
                                            intCountWarnings += 1
                                        Case SQLServerBASE.CurrentStatusEnum.Ok
                                            intCountInfo += 1
                                    End Select

                                    If Me.InvokeRequired Then
                                        Me.Invoke(New UpdateNodeDelegate(AddressOf UpdateNode), New Object() {objElement, objServer.Name, objDatabase.Name, objDatabase.Cache.CurrentStatus, sbData.ToString})
                                    Else
                                        UpdateNode(objElement, objServer.Name, objDatabase.Name, objDatabase.Cache.CurrentStatus, sbData.ToString)
                                    End If

                                    If bolLoadingTree Then
                                        If Me.InvokeRequired Then
                                            Me.Invoke(New UpdateStatusFilterDelegate(AddressOf UpdateStatusFilter), New Object() {intCountErrors, intCountWarnings, intCountInfo})
                                        Else
                                            UpdateStatusFilter(intCountErrors, intCountWarnings, intCountInfo)
                                        End If
                                    End If

                                    ' As for servers, a hidden severity skips the pause for that
                                    ' database.
                                    Select Case objDatabase.Cache.CurrentStatus
                                        Case SQLServerBASE.CurrentStatusEnum.Error, SQLServerBASE.CurrentStatusEnum.Disconnected
                                            If Not btErrors.Checked Then
                                                Continue For
                                            End If
                                        Case SQLServerBASE.CurrentStatusEnum.Warning
                                            If Not btWarnings.Checked Then
                                                Continue For
                                            End If
                                        Case SQLServerBASE.CurrentStatusEnum.Ok
                                            If Not btInformation.Checked Then
                                                Continue For
                                            End If
                                    End Select
                                End If

                                If Not bolLoadingTree Then
                                    System.Threading.Thread.Sleep(m_intInterval)
                                Else
                                    System.Threading.Thread.Sleep(30)
                                End If

                            End If

                        Next

                        ' Final totals for the pass; on every pass after the first, this is the
                        ' only place the buttons are updated.
                        If Me.InvokeRequired Then
                            Me.Invoke(New UpdateStatusFilterDelegate(AddressOf UpdateStatusFilter), New Object() {intCountErrors, intCountWarnings, intCountInfo})
                        Else
                            UpdateStatusFilter(intCountErrors, intCountWarnings, intCountInfo)
                        End If

                    End If

                Catch ex As Exception
                Finally
                    ' Runs after every pass, including one cut short by an exception, so the loop
                    ' never spins without a pause. It also ends the first-pass mode.
                    System.Threading.Thread.Sleep(1000)
                    bolLoadingTree = False
                    bolDataLocked = False
                End Try

            Loop

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Reacts to a change of selection in the global server tree, after the base handler, and only
    ''' while the form is visible. A group selected while the page shows databases on one server
    ''' switches the view to databases on the selected groups, since the DatabasesOnServer branch of
    ''' RefreshStatusObjects ignores group selections. The page is reloaded only when
    ''' SelectionChanged finds a different object list. The reload goes through
    ''' mnuReloadScreen_Click, which collects the objects a second time.
    ''' </summary>
    Public Overrides Sub GlobalTreeServer_TreeAfterSelect(ByVal o As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        MyBase.GlobalTreeServer_TreeAfterSelect(0, e)
        If Not Me.Visible Then Exit Sub

        Try
            If EnterpriseModule.GlobalTreeServer.SelectedItems.Count > 0 Then
                Dim enuType As TreeSelection.TreeSelectionTypeEnum = EnterpriseModule.GlobalTreeServer.SelectedItems(0).SelectionType
                If enuType = TreeSelection.TreeSelectionTypeEnum.Group Then
                    If StatusView = StatusViewEnum.DatabasesOnServer Then
                        StatusView = StatusViewEnum.DatabasesOnServersGroup
                    End If
                End If
            End If
            RefreshStatusObjects()
            If SelectionChanged() Then
                mnuReloadScreen_Click(Me, Nothing)
            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Compares the current object list with the one last displayed: first by count, then by name
    ''' and exact type of each current object. A current object counts as matched when any old
    ''' object has the same name and type, and for a database the same server. Before any view was
    ''' loaded the old list is Nothing, and the resulting exception makes this return False.
    ''' </summary>
    Private Function SelectionChanged() As Boolean
        Try
            Dim bolTreenodeSelectionNameChanged As Boolean = True
            Dim bolTreenodeSelectionTypeChanged As Boolean = True
            Dim bolChangeDetected As Boolean = False

            ' Check selected items count
            If Not SelectedObjects.Count = m_arrLastSelectedObjects.Count Then
                ' Change - selected items count
                bolChangeDetected = True
            Else
                For Each objObject As Object In SelectedObjects
                    bolTreenodeSelectionNameChanged = True
                    bolTreenodeSelectionTypeChanged = True

                    For Each objOldObject As Object In m_arrLastSelectedObjects
                        ' The late-bound name works for both SQLServer and Database. A server and
                        ' a database with the same name are told apart by the type check, databases
                        ' of the same name on two servers by their server's name.
                        If objObject.name = objOldObject.name Then
                            bolTreenodeSelectionNameChanged = False
                            If objObject.GetType Is objOldObject.GetType AndAlso (TypeOf objObject IsNot Database OrElse objObject.Server.Name = objOldObject.Server.Name) Then
                                bolTreenodeSelectionTypeChanged = False
                            End If
                        End If
                    Next

                    ' One unmatched current object is enough. Because the counts are equal, any
                    ' change in the list leaves at least one such object; old {A, B} against new
                    ' {A, C} stops at C.
                    If bolTreenodeSelectionNameChanged = True Or bolTreenodeSelectionTypeChanged = True Then
                        bolChangeDetected = True
                        Exit For
                    End If
                Next
            End If

            Return bolChangeDetected

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Selects which objects RefreshStatusObjects collects. The StatusView setter mirrors the value
    ''' onto the view menu, and GetHtmlHeaderText mirrors it onto the page title.
    ''' </summary>
    Public Enum StatusViewEnum As Integer
        AllServers = 0
        ServersOnServersGroup = 1
        AllDatabases = 2
        DatabasesOnServer = 3
        DatabasesOnServersGroup = 4
        SelectedServers = 5
        SelectedDatabases = 6
    End Enum


    ''' <summary>
    ''' Supplies image bytes to the HTML window. 'res:' URLs are looked up by name in the embedded
    ''' report resources; 'res:server_ok', for example, loads resource 'server_ok'. 'dyn:' URLs are
    ''' drawn on the shared Chart from the cache of the server or database named in the URL.
    ''' Whatever bitmap results is encoded and handed to ProvideResource; when there is none,
    ''' nothing is provided.
    ''' </summary>
    Private Sub HtmlWindow1_ResourceRequested(ByVal sender As Object, ByVal args As HTMLayout.ResourceRequestedEventArgs) Handles HtmlWindow1.ResourceRequested

        Try
            ' Cleared first, so a request that matches nothing provides no image instead of the
            ' previous one.
            m_bmpImage = Nothing

            If args.Url.StartsWith("res:") Then

                ' ResourceManager.GetObject gives Nothing for a name that is not a resource, and
                ' then no image is provided for it.
                m_bmpImage = My.Resources.Resource_Reports.ResourceManager.GetObject(args.Url.Replace("res:", ""))

            ElseIf args.Url.StartsWith("dyn:") Then

                ' Define the pictures to show

                Dim objServer As SQLServer = Nothing
                Dim objCache As SQLServerCache = Nothing
                ' Select Case True runs the first StartsWith that matches. The '_popup' URLs share
                ' each prefix and are told apart inside the case.
                Select Case True

                    Case args.Url.StartsWith("dyn:chart_disk")

                        ' The second '|'-separated part is the server name with '$' turned back
                        ' into '\'; 'dyn:chart_disk|HOST$INST|' gives 'HOST\INST'.
                        objServer = EnterpriseModule.Servers(args.Url.Split("|"c)(1).Replace("$", "\"))
                        objCache = objServer.Cache

                        Me.Chart.Type = CType(3, dotnetCHARTING.WinForms.ChartType)
                        Me.Chart.SeriesCollection.Clear()

                        ' Series are added only when the server is connected and its cache is not
                        ' Disconnected. A connected server with a Disconnected cache still gets an
                        ' image, drawn with the series cleared above, while a server that is not
                        ' connected gets no image at all.
                        If objServer.IsConnected Then
                            If objCache.CurrentStatus <> SQLServerBASE.CurrentStatusEnum.Disconnected Then
                                Me.Chart.Palette(0) = Color.FromArgb(198, 211, 50)
                                Me.Chart.Palette(1) = Color.FromArgb(245, 168, 100)
                                Me.Chart.Palette(2) = Color.FromArgb(249, 242, 155)
                                Me.Chart.Palette(3) = Color.FromArgb(167, 211, 239)

                                Dim sTemp As dotnetCHARTING.WinForms.Series
                                Dim eTemp As dotnetCHARTING.WinForms.Element

                                sTemp = New dotnetCHARTING.WinForms.Series("Data Files")
                                eTemp = New dotnetCHARTING.WinForms.Element("Data Files", objCache.DataSize)
                                sTemp.Elements.Add(eTemp)
                                sTemp.LegendEntry.Value = FormatBytes(eTemp.YValue, True)
                                Chart.SeriesCollection.Add(sTemp)
                                sTemp = New dotnetCHARTING.WinForms.Series("Log Files")
                                eTemp = New dotnetCHARTING.WinForms.Element("Log Files", objCache.LogSize)
                                sTemp.Elements.Add(eTemp)
                                sTemp.LegendEntry.Value = FormatBytes(eTemp.YValue, True)
                                Chart.SeriesCollection.Add(sTemp)

                                ' 'Other Files' is the total size minus the free space over all
                                ' logical drives. For example, 200 GB total and 80 GB free give
                                ' 120 GB for 'Other Files' and 80 GB for 'Free space'.
                                Dim lngDriveTotal As Long = 0
                                Dim lngDriveFree As Long = 0
                                For Each objDrive As LogicalDrive In objCache.LogicalDrives
                                    lngDriveTotal += objDrive.TotalBytes
                                    lngDriveFree += objDrive.FreeBytes
                                Next

                                sTemp = New dotnetCHARTING.WinForms.Series("Other Files")
                                eTemp = New dotnetCHARTING.WinForms.Element("Other Files", lngDriveTotal - lngDriveFree)
                                sTemp.Elements.Add(eTemp)
                                sTemp.LegendEntry.Value = FormatBytes(eTemp.YValue, True)
                                Chart.SeriesCollection.Add(sTemp)
                                sTemp = New dotnetCHARTING.WinForms.Series("Free space")
                                eTemp = New dotnetCHARTING.WinForms.Element("Free space", lngDriveFree)
                                sTemp.Elements.Add(eTemp)
                                sTemp.LegendEntry.Value = FormatBytes(eTemp.YValue, True)
                                Chart.SeriesCollection.Add(sTemp)
                            End If
                            ' The popup URL gets the 180×200 legend bitmap, and the inline URL
                            ' gets the 180×126 chart without a legend. Width and Height are
                            ' written only when they differ from the requested size.
                            If args.Url.StartsWith("dyn:chart_disk_popup") Then
                                Chart.LegendBox.Visible = True
                                If Me.Chart.Width <> 180 Then
                                    Me.Chart.Width = 180
                                End If
                                If Me.Chart.Height <> 200 Then
                                    Me.Chart.Height = 200
                                End If
                                m_bmpImage = Me.Chart.GetLegendBitmap()
                            Else
                                Chart.LegendBox.Visible = False
                                If Me.Chart.Width <> 180 Then
                                    Me.Chart.Width = 180
                                End If
                                If Me.Chart.Height <> 126 Then
                                    Me.Chart.Height = 126
                                End If
                                m_bmpImage = Me.Chart.GetChartBitmap()
                            End If
                        End If


                    Case args.Url.StartsWith("dyn:chart_sess")

                        objServer = EnterpriseModule.Servers(args.Url.Split("|"c)(1).Replace("$", "\"))
                        objCache = objServer.Cache

                        ' The connections chart uses a different chart type, with the same palette
                        ' and sizes as the disk chart.
                        Me.Chart.Type = CType(5, dotnetCHARTING.WinForms.ChartType)
                        Me.Chart.SeriesCollection.Clear()

                        If objServer.IsConnected Then
                            If objCache.CurrentStatus <> SQLServerBASE.CurrentStatusEnum.Disconnected Then
                                Me.Chart.Palette(0) = Color.FromArgb(198, 211, 50)
                                Me.Chart.Palette(1) = Color.FromArgb(245, 168, 100)
                                Me.Chart.Palette(2) = Color.FromArgb(249, 242, 155)
                                Me.Chart.Palette(3) = Color.FromArgb(167, 211, 239)

                                Dim sTemp As dotnetCHARTING.WinForms.Series
                                Dim eTemp As dotnetCHARTING.WinForms.Element

                                sTemp = New dotnetCHARTING.WinForms.Series("runnable")
                                ' One series per connection status name, counted by CountStatus.
                                ' The legend value is the count formatted 'F0', so 7 shows as '7'.
                                eTemp = New dotnetCHARTING.WinForms.Element("runnable", objCache.Connections.CountStatus("runnable"))
                                sTemp.Elements.Add(eTemp)
                                sTemp.LegendEntry.Value = eTemp.YValue.ToString("F0")
                                Chart.SeriesCollection.Add(sTemp)
                                sTemp = New dotnetCHARTING.WinForms.Series("running")
                                eTemp = New dotnetCHARTING.WinForms.Element("running", objCache.Connections.CountStatus("running"))
                                sTemp.Elements.Add(eTemp)
                                sTemp.LegendEntry.Value = eTemp.YValue.ToString("F0")
                                Chart.SeriesCollection.Add(sTemp)
                                sTemp = New dotnetCHARTING.WinForms.Series("sleeping")
                                eTemp = New dotnetCHARTING.WinForms.Element("sleeping", objCache.Connections.CountStatus("sleeping"))
                                sTemp.Elements.Add(eTemp)
                                sTemp.LegendEntry.Value = eTemp.YValue.ToString("F0")
                                Chart.SeriesCollection.Add(sTemp)
                                sTemp = New dotnetCHARTING.WinForms.Series("background")
                                eTemp = New dotnetCHARTING.WinForms.Element("background", objCache.Connections.CountStatus("background"))
                                sTemp.Elements.Add(eTemp)
                                sTemp.LegendEntry.Value = eTemp.YValue.ToString("F0")
                                Chart.SeriesCollection.Add(sTemp)
                            End If
                            If args.Url.StartsWith("dyn:chart_sess_popup") Then
                                Me.Chart.LegendBox.Visible = True
                                If Me.Chart.Width <> 180 Then
                                    Me.Chart.Width = 180
                                End If
                                If Me.Chart.Height <> 200 Then
                                    Me.Chart.Height = 200
                                End If
                                m_bmpImage = Me.Chart.GetLegendBitmap()
                            Else
                                Me.Chart.LegendBox.Visible = False
                                If Me.Chart.Width <> 180 Then
                                    Me.Chart.Width = 180
                                End If
                                If Me.Chart.Height <> 126 Then
                                    Me.Chart.Height = 126
                                End If
                                m_bmpImage = Me.Chart.GetChartBitmap()
                            End If
                        End If


                    Case args.Url.StartsWith("dyn:chart_files")

                        ' The part after '|' is 'server$#database'. Only the server part has '$'
                        ' turned back into '\'; the database part is used as sent.
                        Dim strData() As String = args.Url.Split("|"c)(1).Split("#"c)
                        Dim strServerName As String = strData(0).ToString
                        Dim strDatabase As String = strData(1).ToString

                        Me.Chart.Type = CType(4, dotnetCHARTING.WinForms.ChartType)
                        Me.Chart.SeriesCollection.Clear()

                        objServer = EnterpriseModule.Servers(strServerName.Replace("$", "\"))

                        If objServer.IsConnected Then

                            ' The database is looked up in the server's DatabasesCached collection
                            ' by the name from the URL.
                            Dim objDatabase As Database = objServer.DatabasesCached().Item(strDatabase)
                            Dim objDatabaseCache As DatabaseCache = objDatabase.Cache

                            ' The server status is read through the database cache. The four
                            ' elements of a single series show used and free space for data and
                            ' for log, with FormatBytes values in the legend.
                            If objDatabaseCache.ServerCurrentStatus <> SQLServerBASE.CurrentStatusEnum.Disconnected Then
                                Me.Chart.Palette(0) = Color.FromArgb(204, 202, 0)
                                Me.Chart.Palette(1) = Color.FromArgb(255, 253, 102)
                                Me.Chart.Palette(2) = Color.FromArgb(255, 128, 128)
                                Me.Chart.Palette(3) = Color.FromArgb(255, 192, 192)

                                Dim sTemp As New dotnetCHARTING.WinForms.Series
                                Dim eTemp As New dotnetCHARTING.WinForms.Element("Used Data Size", objDatabaseCache.SizeAllocation.DataUsed)
                                eTemp.Height = 5
                                eTemp.LegendEntry.Value = FormatBytes(eTemp.YValue, True)
                                sTemp.Elements.Add(eTemp)
                                eTemp = New dotnetCHARTING.WinForms.Element("Free Data Size", objDatabaseCache.SizeAllocation.DataFree)
                                eTemp.Height = 5
                                eTemp.LegendEntry.Value = FormatBytes(eTemp.YValue, True)
                                sTemp.Elements.Add(eTemp)
                                eTemp = New dotnetCHARTING.WinForms.Element("Used Log Size", objDatabaseCache.SizeAllocation.LogUsed)
                                eTemp.Height = 10
                                eTemp.LegendEntry.Value = FormatBytes(eTemp.YValue, True)
                                sTemp.Elements.Add(eTemp)
                                eTemp = New dotnetCHARTING.WinForms.Element("Free Log Size", objDatabaseCache.SizeAllocation.LogFree)
                                eTemp.Height = 10
                                eTemp.LegendEntry.Value = FormatBytes(eTemp.YValue, True)
                                sTemp.Elements.Add(eTemp)
                                Chart.SeriesCollection.Add(sTemp)

                            End If

                            If args.Url.StartsWith("dyn:chart_files_popup") Then
                                Me.Chart.LegendBox.Visible = True
                                If Me.Chart.Width <> 180 Then
                                    Me.Chart.Width = 180
                                End If
                                If Me.Chart.Height <> 200 Then
                                    Me.Chart.Height = 200
                                End If
                                m_bmpImage = Me.Chart.GetLegendBitmap()
                            Else
                                Me.Chart.LegendBox.Visible = False
                                If Me.Chart.Width <> 180 Then
                                    Me.Chart.Width = 180
                                End If
                                If Me.Chart.Height <> 126 Then
                                    Me.Chart.Height = 126
                                End If
                                m_bmpImage = Me.Chart.GetChartBitmap()
                            End If
                        End If

                    ' Same as chart_sess, but counts the connections of one database's cache.
                    Case args.Url.StartsWith("dyn:chart_dbconn")

                        Dim strData() As String = args.Url.Split("|"c)(1).Split("#"c)
                        Dim strServerName As String = strData(0).ToString
                        Dim strDatabase As String = strData(1).ToString

                        Me.Chart.Type = CType(5, dotnetCHARTING.WinForms.ChartType)
                        Me.Chart.SeriesCollection.Clear()

                        objServer = EnterpriseModule.Servers(strServerName.Replace("$", "\"))

                        If objServer.IsConnected Then
                            Dim objDatabase As Database = objServer.DatabasesCached().Item(strDatabase)
                            Dim objDatabaseCache As DatabaseCache = objDatabase.Cache
                            If objDatabaseCache.ServerCurrentStatus <> SQLServerBASE.CurrentStatusEnum.Disconnected Then
                                Me.Chart.Palette(0) = Color.FromArgb(198, 211, 50)
                                Me.Chart.Palette(1) = Color.FromArgb(245, 168, 100)
                                Me.Chart.Palette(2) = Color.FromArgb(249, 242, 155)
                                Me.Chart.Palette(3) = Color.FromArgb(167, 211, 239)

                                Dim sTemp As dotnetCHARTING.WinForms.Series
                                Dim eTemp As dotnetCHARTING.WinForms.Element

                                sTemp = New dotnetCHARTING.WinForms.Series("runnable")
                                eTemp = New dotnetCHARTING.WinForms.Element("runnable", objDatabaseCache.Connections.CountStatus("runnable"))
                                sTemp.Elements.Add(eTemp)
                                sTemp.LegendEntry.Value = eTemp.YValue.ToString("F0")
                                Chart.SeriesCollection.Add(sTemp)
                                sTemp = New dotnetCHARTING.WinForms.Series("running")
                                eTemp = New dotnetCHARTING.WinForms.Element("running", objDatabaseCache.Connections.CountStatus("running"))
                                sTemp.Elements.Add(eTemp)
                                sTemp.LegendEntry.Value = eTemp.YValue.ToString("F0")
                                Chart.SeriesCollection.Add(sTemp)
                                sTemp = New dotnetCHARTING.WinForms.Series("sleeping")
                                eTemp = New dotnetCHARTING.WinForms.Element("sleeping", objDatabaseCache.Connections.CountStatus("sleeping"))
                                sTemp.Elements.Add(eTemp)
                                sTemp.LegendEntry.Value = eTemp.YValue.ToString("F0")
                                Chart.SeriesCollection.Add(sTemp)
                                sTemp = New dotnetCHARTING.WinForms.Series("background")
                                eTemp = New dotnetCHARTING.WinForms.Element("background", objDatabaseCache.Connections.CountStatus("background"))
                                sTemp.Elements.Add(eTemp)
                                sTemp.LegendEntry.Value = eTemp.YValue.ToString("F0")
                                Chart.SeriesCollection.Add(sTemp)
                            End If

                            If args.Url.StartsWith("dyn:chart_dbconn_popup") Then
                                Me.Chart.LegendBox.Visible = True
                                If Me.Chart.Width <> 180 Then
                                    Me.Chart.Width = 180
                                End If
                                If Me.Chart.Height <> 200 Then
                                    Me.Chart.Height = 200
                                End If
                                m_bmpImage = Me.Chart.GetLegendBitmap()
                            Else
                                Me.Chart.LegendBox.Visible = False
                                If Me.Chart.Width <> 180 Then
                                    Me.Chart.Width = 180
                                End If
                                If Me.Chart.Height <> 126 Then
                                    Me.Chart.Height = 126
                                End If
                                m_bmpImage = Me.Chart.GetChartBitmap()
                            End If
                        End If

                End Select

            End If

            If Not m_bmpImage Is Nothing Then
                m_memImage = New System.IO.MemoryStream
                If m_bmpImage.RawFormat.Equals(Imaging.ImageFormat.MemoryBmp) Or m_bmpImage.RawFormat.Equals(Imaging.ImageFormat.Bmp) Then
                    ' Bitmap format cannot be saved.
                    ' Replace it with PNG
                    m_bmpImage.Save(m_memImage, Imaging.ImageFormat.Png)
                Else
                    ' Save the graphic with the same format
                    m_bmpImage.Save(m_memImage, m_bmpImage.RawFormat)
                End If
                m_memImage.Position = 0
                ' The encoded bytes are handed to the window under the requested URL. The bitmap
                ' and the stream are then disposed, so nothing is kept between requests.
                Dim bolImageLoad As Boolean = Me.HtmlWindow1.ProvideResource(args.Url, m_memImage.ToArray)

                m_bmpImage.Dispose()
                m_bmpImage = Nothing

                m_memImage.Dispose()
                m_memImage = Nothing
                args.Handled = False
            End If

        Catch ex As Exception
            args.Handled = False
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' The clicked item's text becomes the view mode that LoadHtmlView reads, and the page is
    ''' rebuilt before the choice is saved. The item's Name, not its text, is stored, and the
    ''' constructor looks the item up by that Name.
    ''' </summary>
    Private Sub btnViewMode_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles btnViewMode.DropDownItemClicked
        Try
            btnViewMode.Image = e.ClickedItem.Image
            btnViewMode.Text = e.ClickedItem.Text
            Me.LoadHtmlView()
            My.Settings.StatusPageView = e.ClickedItem.Name
            My.Settings.Save()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the refresh combo text to m_intInterval; a text not listed keeps the previous value. An
    ''' exception, such as no selected item leaving SelectedItem as Nothing, sets 500 ms.
    ''' </summary>
    Private Sub UpdateInteval()
        Try
            Select Case Me.ToolStripComboBox1.SelectedItem.ToString
                Case "100 ms"
                    Me.m_intInterval = 100
                Case "500 ms"
                    Me.m_intInterval = 500
                Case "1 sec"
                    Me.m_intInterval = 1000
                Case "5 sec"
                    Me.m_intInterval = 5000
            End Select
        Catch ex As Exception
            Me.m_intInterval = 500
        End Try
    End Sub

    ''' <summary>
    ''' Records the selected index in the settings and applies the interval at once; the running
    ''' worker picks the new value up at its next pause. Setting SelectedIndex in the constructor
    ''' also raises this event when the index changes.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        Try
            My.Settings.StatusPageAutoRefresh = ToolStripComboBox1.SelectedIndex
            UpdateInteval()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only on the sinking phase of the event. The link id is the raw server name or
    ''' 'server#database', split at the first '#'; 'HOST\INST#Sales' gives server 'HOST\INST' and
    ''' database 'Sales'. When a server is found, the href picks the action; otherwise an href
    ''' starting with 'popup' opens the chart popup with that id.
    ''' </summary>
    Private Sub HtmlWindow1_LinkClicked(ByVal sender As Object, ByVal args As HTMLayout.LinkClickedEventArgs) Handles HtmlWindow1.LinkClicked
        If Not args.Sinking Then
            Exit Sub
        End If
        Try
            Me.toolMain.Focus()

            ' Define current server and database
            Dim strServerName As String = ""
            Dim strDatabaseName As String = ""
            If Not args.Id Is Nothing Then
                If args.Id.Contains("#") Then
                    strServerName = args.Id.Substring(0, args.Id.IndexOf("#"))
                    strDatabaseName = args.Id.Substring(args.Id.IndexOf("#") + 1, args.Id.Length - args.Id.IndexOf("#") - 1)
                Else
                    strServerName = args.Id
                    strDatabaseName = ""
                End If
            End If
            ' Retrieve server object
            Dim objServer As SQLServer = Servers.Item(strServerName)
            If Not objServer Is Nothing Then

                Select Case args.Url
                    Case "server_status"
                        ' Service status dialog for the SQL Server service, wrapped in a one-item
                        ' ServiceCollection; 'agent_status' does the same for the agent service.
                        Dim frm As New ezmsServiceStatusPopup(New BelvoNor.Engine.Base.ServiceCollection(objServer.Service))
                        frm.ShowDialog()
                    Case "agent_status"
                        Dim frm As New ezmsServiceStatusPopup(New BelvoNor.Engine.Base.ServiceCollection(objServer.Agent.Service))
                        frm.ShowDialog()
                    Case "alert_list"
                        Dim alertList As New ezmsAlertsDialog
                        ' The alerts dialog gets a one-item selection built for this server, as if
                        ' the server had been picked in the tree.
                        Dim selectionList As TreeSelectionCollection = New TreeSelectionCollection(New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Server, "", strServerName, "", "", Servers(strServerName)))
                        alertList.SelectedItems = selectionList
                        alertList.ShowDialog(Me)
                    Case "db_alert_list"
                        Dim alertList As New ezmsAlertsDialog
                        ' Same dialog for one database: the selection carries both names and the
                        ' database found through the server's Databases collection.
                        Dim selectionList As TreeSelectionCollection = New TreeSelectionCollection(New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Database, "", strServerName, strDatabaseName, "", CType(Servers(strServerName), SQLServer).Databases().Item(strDatabaseName)))
                        alertList.SelectedItems = selectionList
                        alertList.ShowDialog(Me)
                    Case "database_view"
                        ' Switches to the databases of this server, selects the server in the tree
                        ' and rebuilds the page at once, without asking SelectionChanged.
                        StatusView = StatusViewEnum.DatabasesOnServer
                        EnterpriseModule.GlobalTreeServer.SetSelection(objServer.ServerGroupName, objServer.Name)
                        RefreshStatusObjects()
                        Me.LoadHtmlView()
                    Case "db_objects"
                        ' Table dialog for the server and database named in the link id.
                        Dim tableManagement As New ezmsTableInfoDialog(strServerName, strDatabaseName)
                        tableManagement.ShowDialog(Me)
                    Case "server_activation"
                        ' Activation dialog for this server, opened from the DEMO or EVALUATION
                        ' link.
                        Dim frm As New ezmsActivation(New TreeSelectionCollection(New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Server, "", strServerName, "", "", Servers(strServerName))))
                        frm.ShowDialog(Me)
                End Select

            ElseIf args.Url.StartsWith("popup") Then
                ' Chart links carry no id, so the server lookup above runs with an empty name, and
                ' this branch is reached only when that lookup gives Nothing. The popup opens
                ' below the cursor, moved down by the cursor height minus its hotspot; a 32-pixel
                ' cursor with its hotspot at y 0 puts it 32 pixels lower. The href equals the
                ' popup element's id.
                Dim pos As Point = HtmlWindow1.PointToClient(System.Windows.Forms.Control.MousePosition())
                pos.Y += (Me.Cursor.Size.Height - Me.Cursor.HotSpot.Y)
                HtmlWindow1.GetElementById(args.Url).ShowPopupAt(pos, False)
            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Shows or hides every div in state Error, disconnected objects included, to match the button.
    ''' If this leaves all three severities off, the button is checked again and the handler runs
    ''' once more to show the divs, so at least one severity stays visible. The second call ends
    ''' because the condition no longer holds.
    ''' </summary>
    Private Sub btErrors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btErrors.Click
        Try
            Dim element As HTMLayout.Element
            For Each element In HtmlWindow1.RootElement.FindAllByCSS("DIV[state=Error]")
                If btErrors.Checked Then
                    element.StyleAttributes.Item("display") = "block"
                Else
                    element.StyleAttributes.Item("display") = "none"
                End If
            Next
            Me.HtmlWindow1.RootElement.Update()

            If Not btErrors.Checked And Not btWarnings.Checked And Not btInformation.Checked Then
                MsgBox("You must select at least one severity to show on the status page.", MsgBoxStyle.Exclamation)
                btErrors.Checked = True
                btErrors_Click(sender, e)
            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same as btErrors_Click, for divs in state Warning.
    ''' </summary>
    Private Sub btWarnings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btWarnings.Click
        Try
            Dim element As HTMLayout.Element
            For Each element In HtmlWindow1.RootElement.FindAllByCSS("DIV[state=Warning]")
                If btWarnings.Checked Then
                    element.StyleAttributes.Item("display") = "block"
                Else
                    element.StyleAttributes.Item("display") = "none"
                End If
            Next
            HtmlWindow1.RootElement.Update()

            If Not btErrors.Checked And Not btWarnings.Checked And Not btInformation.Checked Then
                MsgBox("You must select at least one severity to show on the status page.", MsgBoxStyle.Exclamation)
                btWarnings.Checked = True
                btWarnings_Click(sender, e)
            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same as btErrors_Click, for divs in state Ok, which UpdateNode gives to Ok objects and to
    ''' any status it does not list.
    ''' </summary>
    Private Sub btInformation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btInformation.Click
        Try
            Dim element As HTMLayout.Element
            For Each element In HtmlWindow1.RootElement.FindAllByCSS("DIV[state=Ok]")
                If btInformation.Checked Then
                    element.StyleAttributes.Item("display") = "block"
                Else
                    element.StyleAttributes.Item("display") = "none"
                End If
            Next
            HtmlWindow1.RootElement.Update()

            If Not btErrors.Checked And Not btWarnings.Checked And Not btInformation.Checked Then
                MsgBox("You must select at least one severity to show on the status page.", MsgBoxStyle.Exclamation)
                btInformation.Checked = True
                btInformation_Click(sender, e)
            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Each view menu handler sets StatusView, rebuilds the list and reloads only when
    ''' SelectionChanged reports a change, so a view that yields the same objects keeps the running
    ''' page.
    ''' </summary>
    Private Sub mnuViewAllServers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewAllServers.Click
        Try
            StatusView = StatusViewEnum.AllServers
            RefreshStatusObjects()
            If Me.SelectionChanged Then
                LoadHtmlView()
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Servers in the groups of the selected tree items.
    ''' </summary>
    Private Sub mnuViewServersOnServersGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewServersOnServersGroup.Click
        Try
            StatusView = StatusViewEnum.ServersOnServersGroup
            RefreshStatusObjects()
            If Me.SelectionChanged Then
                LoadHtmlView()
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' All databases of every server, read from each server's Databases collection.
    ''' </summary>
    Private Sub mnuViewAllDatabases_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            StatusView = StatusViewEnum.AllDatabases
            RefreshStatusObjects()
            If Me.SelectionChanged Then
                LoadHtmlView()
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Databases on the selected server; the list is left as it was when the first selection is a
    ''' group.
    ''' </summary>
    Private Sub mnuViewDatabasesOnServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewDatabasesOnServer.Click
        Try
            StatusView = StatusViewEnum.DatabasesOnServer
            RefreshStatusObjects()
            If Me.SelectionChanged Then
                LoadHtmlView()
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Cached databases of every server in the selected groups.
    ''' </summary>
    Private Sub mnuViewDatabasesOnServersGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewDatabasesOnServersGroup.Click
        Try
            StatusView = StatusViewEnum.DatabasesOnServersGroup
            RefreshStatusObjects()
            If Me.SelectionChanged Then
                LoadHtmlView()
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Only servers picked directly in the tree.
    ''' </summary>
    Private Sub mnuViewSelectedServers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewSelectedServers.Click
        Try
            StatusView = StatusViewEnum.SelectedServers
            RefreshStatusObjects()
            If Me.SelectionChanged Then
                LoadHtmlView()
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Only databases picked directly in the tree.
    ''' </summary>
    Private Sub mnuViewSelectedDatabases_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewSelectedDatabases.Click
        Try
            StatusView = StatusViewEnum.SelectedDatabases
            RefreshStatusObjects()
            If Me.SelectionChanged Then
                LoadHtmlView()
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Always reloads: it collects the objects, re-reads the interval and rebuilds the page, which
    ''' restarts the worker. The menu, ForceRefresh and GlobalTreeServer_TreeAfterSelect all use it.
    ''' </summary>
    Private Sub mnuReloadScreen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReloadScreen.Click
        Try
            RefreshStatusObjects()
            UpdateInteval()
            LoadHtmlView()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the base refresh first, then reloads the page the same way the menu does.
    ''' </summary>
    Public Overrides Sub ForceRefresh()
        MyBase.ForceRefresh()
        mnuReloadScreen_Click(Me, Nothing)
    End Sub

#End Region

    ''' <summary>
    ''' Configures the shared chart once, restores the saved view mode and refresh interval, and
    ''' starts in the all-servers view. A failure is logged, and the setup steps after it are not
    ''' run.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This switch is static and affects every control in the process. LoadHtmlViewAsync reads
        ' the severity buttons' Checked values directly from its worker thread.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        'Initialization of charts and such

        Try

            Me.Chart.Application = "YOUR_DOTNETCHARTING_LICENSE_KEY"
            Me.Chart.ApplicationDNC = "YOUR_DOTNETCHARTING_LICENSE_KEY"

            Me.Chart.Use3D = True
            Me.Chart.DefaultSeries.DefaultElement.Transparency = 20

            Me.Chart.LegendBox.Position = CType(1, dotnetCHARTING.WinForms.TitleBoxPosition)
            Me.Chart.LegendBox.Orientation = CType(3, dotnetCHARTING.WinForms.Orientation)
            Me.Chart.LegendBox.Padding = 4
            ' These settings stay on the shared chart for every request. The template shows the
            ' series name, its icon and the LegendEntry.Value that HtmlWindow1_ResourceRequested
            ' sets to a formatted size or count.
            Me.Chart.LegendBox.Template = "%Name %Icon %Value"
            Me.Chart.LegendBox.Shadow.Depth = 0
            Me.Chart.LegendBox.Background.Color = Color.Transparent
            Me.Chart.LegendBox.Line.Color = Color.Transparent

            Me.Chart.ChartArea.Padding = 4
            Me.Chart.ChartArea.Shadow.Depth = 0
            Me.Chart.ChartArea.Background.Color = Color.Transparent
            Me.Chart.ChartArea.Line.Color = Color.Transparent

            Me.Chart.Background.Color = Color.Transparent

            ' Initialisation of the view mode (Gallery, Thumb, ...)
            Me.btnViewMode.Text = Me.btnViewMode.DropDownItems.Item(My.Settings.StatusPageView).Text
            ' Both view-mode assignments look up the drop-down item by the Name that
            ' btnViewMode_DropDownItemClicked saved. If no item has that name, Item returns
            ' Nothing, the lookup throws, and the interval and initial view below are not set.
            Me.btnViewMode.Image = Me.btnViewMode.DropDownItems.Item(My.Settings.StatusPageView).Image
            ' Assigning the index raises SelectedIndexChanged when it changes, which stores the
            ' index again and sets m_intInterval.
            Me.ToolStripComboBox1.SelectedIndex = My.Settings.StatusPageAutoRefresh

            ' Ticks the all-servers menu item; the field already holds AllServers.
            StatusView = StatusViewEnum.AllServers

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

End Class
