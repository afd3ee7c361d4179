Imports System.Windows.Forms
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Console

''' <summary>
''' The Dashboard (003 frmEntStatus) beside the console's server tree, on two stand-in managed
''' servers logged in as the console does it: its views, links (clicked through the HTMLayout
''' stand-in's own mouse handling), severity filters, view mode and auto refresh. Forms run under Xvfb.
''' </summary>
<Collection("StandIn")>
Public Class DashboardTests
    Private Shared s_objLoggedIn As StandInFixture, s_colServers As SQLServerCollection
    Private Shared ReadOnly s_typModule As Type = GetType(frmEntStatus).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule")
    Private ReadOnly m_objServer1, m_objServer2 As SQLServer

    Public Sub New(ByVal objStandIn As StandInFixture)
        SyncLock GetType(DashboardTests)
            If s_objLoggedIn IsNot objStandIn Then
                Dim objAD As New ADirectory("", "", "")
                s_colServers = New SQLServerCollection(objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, objAD)
                Assert.True(New clsActionLogin(s_colServers.SqlManageServer).Login(Nothing))
                For intInstance = 1 To 2
                    s_colServers.Add(objStandIn.ServerName(intInstance), True, StandInFixture.Login, StandInFixture.Password, False, "", objAD)
                    Assert.True(New clsActionLogin(s_colServers(objStandIn.ServerName(intInstance))).Login(Nothing))
                Next
                ' The contact information the console asks for at its first start (the activation's local key is made from it).
                If s_colServers.SqlManageServer.SQLManage.RepositoryDetails.CompanyName = "" Then s_colServers.SqlManageServer.SQLManage.RepositoryDetails.CompanyName = "Dashboard Ltd"
                s_objLoggedIn = objStandIn
            End If
        End SyncLock
        s_typModule.GetProperty("Servers", Flags).SetValue(Nothing, s_colServers)
        m_objServer1 = s_colServers(objStandIn.ServerName(1))
        m_objServer2 = s_colServers(objStandIn.ServerName(2))
    End Sub

    ''' <summary>Shows the Dashboard as the main window holds it, beside the console's server tree (EnterpriseModule.GlobalTreeServer) once that lists all databases of both servers.</summary>
    Private Sub WithDashboard(ByVal actJob As Action(Of frmEntStatus, usrTreeServer))
        WithConsoleTree(Function(objTree) {m_objServer1, m_objServer2}.All(Function(o) DatabaseNodes(objTree, o).Length = o.Databases().Count),
            Sub(objTree)
                Using frm As New frmEntStatus()
                    Try
                        frm.Show()
                        actJob(frm, objTree)
                    Finally
                        frm.Close()
                    End Try
                End Using
            End Sub)
    End Sub

    Private Shared Function DatabaseNodes(ByVal objTree As usrTreeServer, ByVal objServer As SQLServer) As TreeNode()
        Try
            Return If(objTree.NodesDatabases(objServer.ServerGroupName, objServer.Name)?.Cast(Of TreeNode).ToArray(), New TreeNode() {})
        Catch ex As NullReferenceException
            Return {}
        End Try
    End Function

    Private Shared Function Html(ByVal frm As frmEntStatus) As HTMLayout.HtmlWindow
        Return DirectCast(Part(frm, "HtmlWindow1"), HTMLayout.HtmlWindow)
    End Function

    Private Shared Function TextOf(ByVal frm As frmEntStatus, ByVal strId As String) As String
        Return If(Html(frm).GetElementById(strId)?.InnerText, "")
    End Function

    ''' <summary>The page's title and the ids of its items (sorted), once the worker has filled each item.</summary>
    Private Shared Function Shown(ByVal frm As frmEntStatus) As String()
        Dim arrItems = Html(frm).RootElement.FindAllByCSS("DIV[name=server], DIV[name=database]").ToArray()
        WaitFor(Function() arrItems.All(Function(e) e.InnerText.Trim <> ""))
        Return {Html(frm).RootElement.FindAllByCSS("span")(0).InnerText.Trim}.Concat(arrItems.Select(Function(e) e.Id).OrderBy(Function(s) s)).ToArray()
    End Function

    Private Shared Function Page(ByVal strTitle As String, ByVal ParamArray arrIds As String()) As String()
        Return {"Dashboard for: " & strTitle}.Concat(arrIds.OrderBy(Function(s) s)).ToArray()
    End Function

    Private Shared Function DatabaseIds(ByVal objServer As SQLServer) As String()
        Return objServer.Databases().Keys.Cast(Of String).Select(Function(s) objServer.Name & "#" & s).ToArray()
    End Function

    ''' <summary>Picks a view mode from its drop-down as a click on the item does.</summary>
    Private Shared Sub ViewMode(ByVal frm As frmEntStatus, ByVal strItem As String)
        GetType(ToolStripDropDownItem).GetMethod("OnDropDownItemClicked", Flags).Invoke(Part(frm, "btnViewMode"), {New ToolStripItemClickedEventArgs(DirectCast(Part(frm, strItem), ToolStripItem))})
    End Sub

    ''' <summary>The items counted in the toolbar's errors, warnings and information.</summary>
    Private Shared Function Counted(ByVal frm As frmEntStatus) As Integer
        Return {"btErrors", "btWarnings", "btInformation"}.Sum(Function(s) CInt(Val(DirectCast(Part(frm, s), ToolStripItem).Text)))
    End Function

    Private Shared Sub Click(ByVal frm As frmEntStatus, ByVal strItem As String)
        DirectCast(Part(frm, strItem), ToolStripItem).PerformClick()
    End Sub

    ''' <summary>
    ''' Clicks a link of the page as the mouse does, on the middle of its first word, through the
    ''' HTMLayout stand-in's click handling (which raises LinkClicked); the window it opens goes to fnDone (see Modal).
    ''' </summary>
    Private Shared Sub ClickLink(ByVal frm As frmEntStatus, ByVal strHref As String, ByVal strId As String, Optional ByVal fnDone As Func(Of Form, Boolean) = Nothing)
        Dim objHtml = Html(frm)
        Dim objLayout = objHtml.GetType().GetMethod("ComputeLayout", Flags).Invoke(objHtml, Nothing)
        Dim rctWord = DirectCast(Part(DirectCast(Part(objLayout, "Boxes"), IEnumerable).Cast(Of Object).First(
            Function(b)
                Dim objLink = DirectCast(Part(b, "Link"), HTMLayout.Element)
                Return objLink IsNot Nothing AndAlso objLink.Attributes("href") = strHref AndAlso objLink.Id = strId
            End Function), "Rect"), Drawing.Rectangle)
        Dim actClick = Sub() GetType(Control).GetMethod("OnMouseClick", Flags).Invoke(objHtml, {New MouseEventArgs(MouseButtons.Left, 1,
                           rctWord.X + rctWord.Width \ 2 + objHtml.AutoScrollPosition.X + 4, rctWord.Y + rctWord.Height \ 2 + objHtml.AutoScrollPosition.Y + 4, 0)})
        If fnDone Is Nothing Then actClick() Else Modal(actClick, fnDone)
    End Sub

    ''' <summary>
    ''' Runs an action that opens a modal window (a dialog, a message box): the window is handed to
    ''' fnDone from a timer of its modal loop, and closed once fnDone returns True (or after a minute).
    ''' </summary>
    Private Shared Sub Modal(ByVal actOpen As Action, ByVal fnDone As Func(Of Form, Boolean))
        Dim bolDone As Boolean, started = Now, strSeen = ""
        Using tmr As New Timer With {.Interval = 200}
            AddHandler tmr.Tick, Sub()
                                     Dim frmOpen As Form = Nothing
                                     Try
                                         frmOpen = Application.OpenForms.Cast(Of Form).ToArray().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                     Catch ex As InvalidOperationException
                                     End Try
                                     If frmOpen Is Nothing OrElse bolDone Then Exit Sub
                                     strSeen = frmOpen.GetType().Name
                                     bolDone = fnDone(frmOpen)
                                     If bolDone OrElse (Now - started).TotalSeconds > 60 Then frmOpen.Close()
                                 End Sub
            tmr.Start()
            actOpen()
        End Using
        Assert.True(bolDone, "no ready window; last seen: " & strSeen)
    End Sub

    ''' <summary>
    ''' Health of all servers, of the selected server's group, of the selected servers, of the
    ''' databases of the selected server and of its group, and of the selected databases; with two
    ''' databases of a server selected, each database of the server and of the group is listed once.
    ''' </summary>
    <Fact>
    Public Sub ViewsListTheServersAndDatabasesOfTheTreeSelectionOnce()
        WithDashboard(Sub(frm, objTree)
                          frm.ForceRefresh()
                          Assert.Equal(Page("ALL SERVERS", m_objServer1.Name, m_objServer2.Name), Shown(frm))
                          ' Every item is counted once under one severity.
                          Assert.Equal(2, Counted(frm))

                          objTree.SetSelection(m_objServer1.ServerGroupName, m_objServer1.Name)
                          Dim strGroup = objTree.SelectedItems(0).GroupName
                          Click(frm, "mnuViewSelectedServers")
                          Assert.Equal(Page("SELECTED SERVERS", m_objServer1.Name), Shown(frm))
                          Click(frm, "mnuViewServersOnServersGroup")
                          Assert.Equal(Page("'" & strGroup & "' group SERVERS", m_objServer1.Name, m_objServer2.Name), Shown(frm))
                          Click(frm, "mnuViewDatabasesOnServer")
                          Assert.Equal(Page("DATABASES on server '" & m_objServer1.Name & "'", DatabaseIds(m_objServer1)), Shown(frm))

                          ' Two databases of the server selected (the second added as Ctrl+click adds it).
                          Dim arrNodes = DatabaseNodes(objTree, m_objServer1).Where(Function(n) n.Text = "msdb" OrElse n.Text = "model").ToArray()
                          objTree.SetSelection(New List(Of TreeNode) From {arrNodes(0)})
                          DirectCast(Part(objTree, "usrTree"), usrTreeView).SelectedNodes.Add(arrNodes(1))
                          Click(frm, "mnuViewDatabasesOnServer")
                          Assert.Equal(Page("DATABASES on server '" & m_objServer1.Name & "'", DatabaseIds(m_objServer1)), Shown(frm))
                          Click(frm, "mnuViewDatabasesOnServersGroup")
                          Assert.Equal(Page("DATABASES in group '" & strGroup & "'", DatabaseIds(m_objServer1).Concat(DatabaseIds(m_objServer2)).ToArray()), Shown(frm))
                          Click(frm, "mnuViewSelectedDatabases")
                          Assert.Equal(Page("SELECTED DATABASES", m_objServer1.Name & "#model", m_objServer1.Name & "#msdb"), Shown(frm))
                          Assert.Equal(2, Counted(frm))

                          ' The same two given to the tree at once: both stay selected.
                          objTree.SetSelection(New List(Of TreeNode) From {arrNodes(1), arrNodes(0)})
                          Click(frm, "mnuViewSelectedDatabases")
                          Assert.Equal(Page("SELECTED DATABASES", m_objServer1.Name & "#model", m_objServer1.Name & "#msdb"), Shown(frm))
                      End Sub)
    End Sub

    ''' <summary>With the databases of a server shown, selecting the other server in the tree lists its databases, also when they have the same names.</summary>
    <Fact>
    Public Sub SelectingAnotherServerListsItsDatabases()
        WithDashboard(Sub(frm, objTree)
                          frm.ForceRefresh()
                          objTree.SetSelection(m_objServer1.ServerGroupName, m_objServer1.Name)
                          Click(frm, "mnuViewDatabasesOnServer")
                          Assert.Equal(Page("DATABASES on server '" & m_objServer1.Name & "'", DatabaseIds(m_objServer1)), Shown(frm))
                          objTree.SetSelection(m_objServer2.ServerGroupName, m_objServer2.Name)
                          Assert.Equal(Page("DATABASES on server '" & m_objServer2.Name & "'", DatabaseIds(m_objServer2)), Shown(frm))
                      End Sub)
    End Sub

    ''' <summary>
    ''' The Dashboard's links, each clicked on the page: a server's service status, its
    ''' activation, its disk chart popup and its databases; then a database's table information and
    ''' its active alert (raised while the server's alert manager is stopped, so it stays).
    ''' </summary>
    <Fact>
    Public Sub LinksClickedOnThePageOpenTheirWindows()
        Dim strServer = m_objServer1.Name, bolStopped As Boolean
        Try
            m_objServer1.Query.ExecuteNonQuery("EXEC msdb..sp_stop_job @job_name = N'EZMENT_AlertManager'")
            bolStopped = True
        Catch ex As SqlClient.SqlException
            ' Not running: nothing ends the alert.
        End Try
        m_objServer1.Query.ExecuteNonQuery("INSERT INTO sqlmanage..ET_ALERTS (alert_name, current_status, start_date, applies_to, applies_to_name, category, alert_desc, popup, email, email_group, event_log, snmp, severity) " &
                                           "VALUES (N'db_dashboard', 1, GETDATE(), 1, N'msdb', N'Backup & Restore', N'Dashboard test alert', 0, 0, N'', 0, 0, 3)")
        Try
            WithDashboard(Sub(frm, objTree)
                              ViewMode(frm, "mnuViewGallery")
                              frm.ForceRefresh()
                              WaitFor(Function() TextOf(frm, strServer).Contains("Status: Running"))
                              ClickLink(frm, "server_status", strServer, Function(f) TypeOf f Is ezmsServiceStatusPopup AndAlso DirectCast(Part(f, "lblStatus"), Label).Text = "Running")
                              ClickLink(frm, "server_activation", strServer,
                                        Function(f) TypeOf f Is ezmsActivation AndAlso
                                            DirectCast(Part(f, "dgActivation"), DataGridView).Rows.Cast(Of DataGridViewRow).Any(Function(r) CStr(r.Cells(0).Value) = strServer AndAlso CStr(r.Cells(1).Value).StartsWith("DEMO")) AndAlso
                                            DirectCast(Part(f, "m_trdLoadValues"), Threading.Thread).ThreadState.HasFlag(Threading.ThreadState.Stopped))

                              ' The chart popup opens with the legend drawn from the server's disks.
                              ClickLink(frm, "popup_chart_disk" & strServer, Nothing)
                              Dim objPopup = Html(frm).GetElementById("popup_chart_disk" & strServer)
                              Assert.True(objPopup.IsVisible)
                              WaitFor(Function() Part(objPopup.Children(0), "Image") IsNot Nothing)
                              Application.OpenForms.Cast(Of Form).Single(Function(f) f.Owner Is frm).Close()

                              ClickLink(frm, "database_view", strServer)
                              Assert.Equal(Page("DATABASES on server '" & strServer & "'", DatabaseIds(m_objServer1)), Shown(frm))
                              WaitFor(Function() TextOf(frm, strServer & "#msdb").Contains("1 Error,"))
                              ClickLink(frm, "db_objects", strServer & "#msdb",
                                        Function(f) TypeOf f Is ezmsTableInfoDialog AndAlso DirectCast(Part(f, "lstTables"), Windows.Forms.ListView).Items.Cast(Of ListViewItem).Any(Function(i) i.SubItems(1).Text = "sysjobs"))
                              ClickLink(frm, "db_alert_list", strServer & "#msdb",
                                        Function(f) TypeOf f Is ezmsAlertsDialog AndAlso DirectCast(Part(Part(f, "usrAlerts"), "lstAlerts"), Windows.Forms.ListView).Items.Cast(Of ListViewItem).Any(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(s) s.Text = "Dashboard test alert")))
                          End Sub)
        Finally
            m_objServer1.Query.ExecuteNonQuery("DELETE sqlmanage..ET_ALERTS WHERE alert_name = N'db_dashboard'")
            If bolStopped Then m_objServer1.Query.ExecuteNonQuery("EXEC msdb..sp_start_job @job_name = N'EZMENT_AlertManager'")
        End Try
    End Sub

    ''' <summary>
    ''' A registered server that cannot be reached shows as unknown (grey, its connection
    ''' unavailable), is counted with the errors and hidden by the Errors filter (also when redrawn); the Information
    ''' filter hides the servers that are Ok; with the other two off, turning off the last shown
    ''' severity is refused with a message and it stays shown.
    ''' </summary>
    <Fact>
    Public Sub FiltersHideTheirItemsAndOneSeverityStaysShown()
        ' A port held but not listening: connections to it are refused.
        Dim objPort As New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, Net.Sockets.SocketType.Stream, Net.Sockets.ProtocolType.Tcp)
        objPort.Bind(New Net.IPEndPoint(Net.IPAddress.Loopback, 0))
        Dim strOff = "127.0.0.1," & DirectCast(objPort.LocalEndPoint, Net.IPEndPoint).Port
        s_colServers.Add(strOff, True, StandInFixture.Login, StandInFixture.Password, False, "", New ADirectory("", "", ""))
        Try
            WithDashboard(Sub(frm, objTree)
                              Dim fnButton = Function(s As String) DirectCast(Part(frm, s), ToolStripButton)
                              frm.ForceRefresh()
                              ' Each connection check of that server waits out the driver's 15-second timeout (again every 30 seconds).
                              Dim started = Now
                              Do Until (TextOf(frm, strOff).Contains("Server connection is unavailable") AndAlso Counted(frm) = 3) OrElse (Now - started).TotalSeconds > 180
                                  Application.DoEvents()
                                  Threading.Thread.Sleep(20)
                              Loop
                              Dim objOff = Html(frm).GetElementById(strOff), objOk = Html(frm).GetElementById(m_objServer2.Name)
                              Assert.Equal({"Error", "gray gray white white", "Ok"}, {objOff.Attributes("state"), objOff.StyleAttributes("background-color"), objOk.Attributes("state")})
                              Assert.True(Val(fnButton("btErrors").Text) >= 1)
                              fnButton("btErrors").PerformClick()
                              Assert.Equal({"none", "block"}, {objOff.StyleAttributes("display"), objOk.StyleAttributes("display")})
                              ' The worker's next redraw of the offline server keeps it hidden with the errors.
                              Dim objDrawn = objOff.Children(0)
                              WaitFor(Function() Not objDrawn.IsValid, "a redraw of the offline server")
                              Assert.Equal("none", objOff.StyleAttributes("display"))
                              fnButton("btInformation").PerformClick()
                              Assert.Equal("none", objOk.StyleAttributes("display"))
                              Modal(Sub() fnButton("btWarnings").PerformClick(), Function(f) f.GetType().Name = "MessageBoxForm")
                              Assert.True(fnButton("btWarnings").Checked)
                              fnButton("btErrors").PerformClick()
                              fnButton("btInformation").PerformClick()
                              Assert.Equal({"block", "block"}, {objOff.StyleAttributes("display"), objOk.StyleAttributes("display")})
                          End Sub)
        Finally
            s_colServers.Servers.Remove(strOff)
            objPort.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Auto refresh at 100 ms shows a table made in a database on a later pass, with no reload; the
    ''' list view mode gives each item one row; both are kept for the next Dashboard.
    ''' </summary>
    <Fact>
    Public Sub ItemsRefreshThemselvesAndViewModeAndRateAreKept()
        Dim objSettings = GetType(frmEntStatus).Assembly.GetType("BelvoNor.Pro.Console.My.MySettings").GetProperty("Default", Flags).GetValue(Nothing)
        Dim intRate = CInt(Part(objSettings, "StatusPageAutoRefresh")), strId = m_objServer1.Name & "#msdb"
        WithDashboard(Sub(frm, objTree)
                          Dim cmbRate = DirectCast(Part(frm, "ToolStripComboBox1"), ToolStripComboBox)
                          Try
                              ViewMode(frm, "mnuViewGallery")
                              objTree.SetSelection(m_objServer1.ServerGroupName, m_objServer1.Name)
                              Click(frm, "mnuViewDatabasesOnServer")
                              cmbRate.SelectedItem = "100 ms"
                              WaitFor(Function() TextOf(frm, strId).Contains(" Tables,"))
                              Dim intTables = CInt(Text.RegularExpressions.Regex.Match(TextOf(frm, strId), "(\d+) Tables,").Groups(1).Value)
                              m_objServer1.Query.ExecuteNonQuery("CREATE TABLE msdb..dashboard_refresh (id int)")
                              Try
                                  WaitFor(Function() TextOf(frm, strId).Contains(intTables + 1 & " Tables,"))
                              Finally
                                  m_objServer1.Query.ExecuteNonQuery("DROP TABLE msdb..dashboard_refresh")
                              End Try

                              ViewMode(frm, "mnuViewList")
                              Assert.Equal(DatabaseIds(m_objServer1).Length, Html(frm).RootElement.FindAllByCSS("DIV[type=list]").Count)
                              WaitFor(Function() TextOf(frm, strId).Contains("msdb") AndAlso Not TextOf(frm, strId).Contains("Tables"))
                              Assert.Equal({"mnuViewList", "0"}, {CStr(Part(objSettings, "StatusPageView")), CStr(Part(objSettings, "StatusPageAutoRefresh"))})
                              Using frmNext As New frmEntStatus()
                                  Assert.Equal({"List", "100 ms"}, {DirectCast(Part(frmNext, "btnViewMode"), ToolStripItem).Text, DirectCast(Part(frmNext, "ToolStripComboBox1"), ToolStripComboBox).Text})
                              End Using
                          Finally
                              ViewMode(frm, "mnuViewGallery")
                              cmbRate.SelectedIndex = intRate
                          End Try
                      End Sub)
    End Sub
End Class
