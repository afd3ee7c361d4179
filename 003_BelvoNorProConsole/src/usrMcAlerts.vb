' Shows the active alerts of the servers or databases in a tree selection in a list view, and
' loads them on a background thread. RefreshValues stores the selection, issues a new Guid token
' and starts LoadValuesAsync. That method reads the filter controls, asks each selected server for
' its alerts, and builds rows and counts off the UI thread. It then marshals clearing, adding,
' column sizing and caption updates onto the UI thread, and quits as soon as a newer call has
' replaced the token. Filter controls start a new load only after the Load handler clears
' m_bolLoading. Dismiss, double-click and Delete act on selected rows through the ID and server
' kept in subitems 1 and 2.
Partial Public Class usrMcAlerts

#Region "Plumbing"

#Region "Declarations"
    ''' <summary>
    ''' Stays True through the constructors and the Load handler. The filter handlers then only sync
    ''' Enabled states and captions, and start no reload, even though setting combo items fires
    ''' their events.
    ''' </summary>
    Private m_bolLoading As Boolean = True
    Private m_colSelectedItems As TreeSelectionCollection
    ''' <summary>
    ''' Flipped on every column click whatever the column, so the first click sorts DESC.
    ''' </summary>
    Private m_enuSortOrder As ListViewSorter.SortOrderEnum = ListViewSorter.SortOrderEnum.ASC
    ''' <summary>
    ''' Both fields belong to this instance of the control. A RefreshValues replaces the token that
    ''' this instance's running loads compare against, and Close aborts its load started last.
    ''' </summary>
    Private m_trdValues As Threading.Thread
    Private m_uidSync As Guid
    ''' <summary>
    ''' Held by RefreshValues so that the selection, the token and the thread are replaced together
    ''' by one caller at a time. LoadValuesAsync reads them without taking it.
    ''' </summary>
    Dim m_objRefreshValuesLock As New Object
#End Region
    
#Region "Properties"
    ''' <summary>
    ''' These delegates let the worker thread run UI updates through Invoke on the control's own
    ''' thread.
    ''' </summary>
    Public Delegate Sub ClearValuesDelegate()
    Private Delegate Sub FixColumnsWidthDelegate()
    Private Delegate Sub UpdateTitleDescriptionDelegate(ByVal intErrorCount As Integer, ByVal intWarningCount As Integer, ByVal intInfoCount As Integer)
    Private Delegate Sub UpdateFilterDescriptionDelegate()

    ''' <summary>
    ''' The setter looks only at the first item's type. A server selection enables the all-databases
    ''' filter, and any other type unchecks and disables it. Nothing leaves the check box as it is.
    ''' </summary>
    Private Property SelectedItems() As TreeSelectionCollection
        Get
            Return m_colSelectedItems
        End Get
        Set(ByVal value As TreeSelectionCollection)
            ' The field is stored before the check box changes. Unchecking it can fire
            ' chkFilterDatabases_CheckedChanged, which re-enters RefreshValues on the same thread,
            ' and the nested load must already see the new selection.
            m_colSelectedItems = value
            If Not value Is Nothing Then
                Select Case value(0).SelectionType
                    Case TreeSelection.TreeSelectionTypeEnum.Server
                        chkFilterDatabases.Enabled = True
                    Case Else
                        ' Inside RefreshValues this re-enters the same SyncLock (Monitor locks are
                        ' reentrant). The nested call starts a load whose token the outer call
                        ' then replaces, so only the outer load finishes.
                        chkFilterDatabases.Checked = False
                        chkFilterDatabases.Enabled = False
                End Select
            End If
        End Set
    End Property

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Each call starts a new thread and leaves any earlier one running. The earlier load exits at
    ''' its next token check, because the token no longer matches. An exception here, for instance
    ''' from the setter, is swallowed and no thread starts.
    ''' </summary>
    Public Sub RefreshValues(ByVal colSelectedItems As TreeSelectionCollection)
        Try
            SyncLock m_objRefreshValuesLock
                SelectedItems = colSelectedItems
                m_uidSync = Guid.NewGuid
                m_trdValues = New System.Threading.Thread(AddressOf LoadValuesAsync)
                ' The loading picture is reset before the new thread starts. The new load shows it
                ' again once it passes its first token check.
                StopLoadingPic(picLoading)
                m_trdValues.Start()
            End SyncLock
        Catch objException As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It snapshots the token and the selection first, so every later
    ''' comparison against m_uidSync tells whether a newer RefreshValues has superseded this run.
    ''' </summary>
    Private Sub LoadValuesAsync()
        Dim uidSync As Guid = m_uidSync
        Dim colItems As TreeSelectionCollection = SelectedItems
        ' This exit sits before the Try, so the Finally does not run and the loading picture is
        ' left as RefreshValues set it.
        If colItems Is Nothing OrElse colItems.Count = 0 Then Exit Sub
        Try
            ' Only the first item's type picks the branch. For tables the list is never cleared,
            ' so it keeps its previous rows.
            Select Case colItems(0).SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Table, TreeSelection.TreeSelectionTypeEnum.SystemTable
                    Exit Sub
                Case Else

                    If Not uidSync = m_uidSync Then Exit Sub
                    ' Invoke blocks until the UI thread has run the call, so each step finishes
                    ' before the next token check.
                    Me.Invoke(New StartLoadingPicDelegate(AddressOf StartLoadingPic), lstAlerts.Location, picLoading, True)

                    If Not uidSync = m_uidSync Then Exit Sub
                    ' The list is emptied before the slow queries, so old alerts are not shown
                    ' while the new ones load.
                    Me.Invoke(New ClearValuesDelegate(AddressOf ClearValues))

                    Dim lstValues As New List(Of ListViewItem)
                    Dim lviCurrent As ListViewItem = Nothing
                    Dim intErrorCount As Integer = 0
                    Dim intWarningCount As Integer = 0
                    Dim intInfoCount As Integer = 0
                    Dim colAlerts As Engine.Pro.ActiveAlertCollection = Nothing

                    ' Unchecked filters keep these values: -1 for limit and severity and an empty
                    ' category.
                    Dim intLimit As Integer = -1
                    Dim strCategory As String = ""
                    Dim intSeverity As Integer = -1

                    ' The numeric Decimal value is converted implicitly to Integer, so 25 gives a
                    ' limit of 25.
                    If chkFilterLimit.Checked Then intLimit = numFilterLimit.Value
                    If chkFilterCategory.Checked Then strCategory = cmbFilterCategory.SelectedItem.ToString
                    ' The index follows the order set in LoadFilterSeverity. Picking Warning gives
                    ' 2, and ERROR gives 3.
                    If chkFilterSeverity.Checked Then intSeverity = cmbFilterSeverity.SelectedIndex

                    ' Each item has its own Try. A server that is not connected, or an unsupported
                    ' type, is skipped without a message, and the other items still load.
                    For Each objItem As TreeSelection In colItems
                        Try
                            Select Case objItem.SelectionType
                                Case TreeSelection.TreeSelectionTypeEnum.Server
                                    If Not Servers.Item(objItem.ServerName).IsConnected Then Throw New Exception("Unable to establish connection to the server")
                                    colAlerts = Servers.Item(objItem.ServerName).ActiveAlerts(chkFilterDatabases.Checked, strCategory, intLimit, intSeverity)
                                Case TreeSelection.TreeSelectionTypeEnum.Database
                                    If Not Servers.Item(objItem.ServerName).IsConnected Then Throw New Exception("Unable to establish connection to the server")
                                    ' The setter keeps this box unchecked whenever the first item
                                    ' is not a server. A database item therefore reaches the
                                    ' server-wide call only when it follows a server in a mixed
                                    ' selection.
                                    If chkFilterDatabases.Checked Then
                                        colAlerts = Servers.Item(objItem.ServerName).ActiveAlerts(chkFilterDatabases.Checked, strCategory, intLimit, intSeverity)
                                    Else
                                        colAlerts = Servers.Item(objItem.ServerName).ActiveAlerts(chkFilterDatabases.Checked, objItem.DatabaseName, strCategory, intLimit, intSeverity)
                                    End If
                                Case Else
                                    Throw New Exception("Invalid object selection")
                            End Select
                            ' Counts come from each collection's counters, not from the rows
                            ' built. An item whose query failed adds nothing.
                            intErrorCount += colAlerts.CounterErrors
                            intWarningCount += colAlerts.CounterWarnings
                            intInfoCount += colAlerts.CounterInformation

                            For Each objAlert As Engine.Pro.ActiveAlert In colAlerts
                                ' A new ListViewItem starts with its empty text as subitem 0. The
                                ' values added below land at 1 ID, 2 server, 3 database, 4 start
                                ' date, 5 category and 6 description, and dismiss, double-click
                                ' and copy rely on this layout.
                                lviCurrent = New ListViewItem
                                lviCurrent.SubItems.Add(objAlert.ID.ToString)
                                lviCurrent.SubItems.Add(objItem.ServerName)
                                lviCurrent.SubItems.Add(objItem.DatabaseName)
                                lviCurrent.SubItems.Add(objAlert.StartDate.ToString)
                                lviCurrent.SubItems.Add(objAlert.Category.ToString)
                                lviCurrent.SubItems.Add(objAlert.Description.ToString)
                                ' StateImageIndex 0 to 3 also names the severity in the clipboard
                                ' copy. An unknown severity gets index 0 with a gray background,
                                ' so it is copied as INFORMATION.
                                Select Case objAlert.Severity
                                    Case Engine.Pro.Alert.AlertSeverityEnum.Information
                                        lviCurrent.StateImageIndex = 0
                                        lviCurrent.BackColor = Color.AliceBlue
                                    Case Engine.Pro.Alert.AlertSeverityEnum.Succeeded
                                        lviCurrent.StateImageIndex = 1
                                        lviCurrent.BackColor = Color.Honeydew
                                    Case Engine.Pro.Alert.AlertSeverityEnum.Warning
                                        lviCurrent.StateImageIndex = 2
                                        lviCurrent.BackColor = Color.LightYellow
                                    Case Engine.Pro.Alert.AlertSeverityEnum.ERROR
                                        lviCurrent.StateImageIndex = 3
                                        lviCurrent.BackColor = Color.MistyRose
                                    Case Else
                                        lviCurrent.StateImageIndex = 0
                                        lviCurrent.BackColor = Color.LightGray
                                End Select

                                lstValues.Add(lviCurrent)
                            Next

                        Catch objException As Exception
                        End Try
                    Next

                    ' Clearing again just before the add drops any items put in the list since the
                    ' first clear. ClearValues also resets the captions to zero counts.
                    If Not uidSync = m_uidSync Then Exit Sub
                    Me.Invoke(New ClearValuesDelegate(AddressOf ClearValues))

                    If Not uidSync = m_uidSync Then Exit Sub
                    ' All rows were built off the UI thread and are handed over in a single call.
                    lstAlerts.Invoke(New AddListItemsDelegate(AddressOf AddListItems), lstAlerts, lstValues)

                    If Not uidSync = m_uidSync Then Exit Sub
                    ' Column sizing depends on Items.Count, so it must follow the add.
                    Me.Invoke(New FixColumnsWidthDelegate(AddressOf FixColumnsWidth))

                    If Not uidSync = m_uidSync Then Exit Sub
                    Me.Invoke(New UpdateTitleDescriptionDelegate(AddressOf UpdateTitleDescription), intErrorCount, intWarningCount, intInfoCount)

                    If Not uidSync = m_uidSync Then Exit Sub
                    ' Runs after the add, so "Displaying n items" shows the new count rather than
                    ' the 0 left by ClearValues.
                    Me.Invoke(New UpdateFilterDescriptionDelegate(AddressOf UpdateFilterDescription))

                    Exit Sub
            End Select
        Catch objException As Exception
            ' Any failure ends the load quietly. The Finally below still runs.
            Exit Sub
        Finally
            ' The Finally also runs after the early Exit Subs inside the Try. Only the current
            ' load hides the picture, so a stale load cannot hide the picture that a newer load is
            ' showing.
            ' The window may have been closed while it loaded; its handle is gone then.
            ' BeginInvoke: the Abort in Close can hold the UI thread until this Finally ends.
            Try
                If uidSync = m_uidSync Then Me.BeginInvoke(New StopLoadingPicDelegate(AddressOf StopLoadingPic), picLoading)
            Catch objException As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' In WinForms a column width of -1 fits the longest item and -2 fits the header. Column 1 (ID)
    ''' always gets width 0, and column 0 is never touched. With 5 rows and a database selection,
    ''' columns 2 and 3 fit their content. With 0 or 1 rows, columns 1 to 3 are hidden and 4 to 6
    ''' fit their headers.
    ''' </summary>
    Private Sub FixColumnsWidth()
        Try
            Select Case lstAlerts.Items.Count
                Case 0, 1
                    lstAlerts.Columns(1).Width = 0
                    lstAlerts.Columns(2).Width = 0
                    lstAlerts.Columns(3).Width = 0
                    lstAlerts.Columns(4).Width = -2
                    lstAlerts.Columns(5).Width = -2
                    lstAlerts.Columns(6).Width = -2
                Case Else
                    ' This reads the current selection on the UI thread, which a newer
                    ' RefreshValues may already have replaced.
                    Select Case SelectedItems(0).SelectionType
                        Case TreeSelection.TreeSelectionTypeEnum.Server
                            lstAlerts.Columns(1).Width = 0
                            lstAlerts.Columns(2).Width = -1
                            lstAlerts.Columns(3).Width = 0
                        Case TreeSelection.TreeSelectionTypeEnum.Database
                            lstAlerts.Columns(1).Width = 0
                            lstAlerts.Columns(2).Width = -1
                            lstAlerts.Columns(3).Width = -1
                        Case Else
                            lstAlerts.Columns(1).Width = 0
                            lstAlerts.Columns(2).Width = 0
                            lstAlerts.Columns(3).Width = 0
                    End Select
                    lstAlerts.Columns(4).Width = -1
                    lstAlerts.Columns(5).Width = -1
                    lstAlerts.Columns(6).Width = -1
            End Select
        Catch objException As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Zero counts turn the title back into plain "Active Alerts", and the filter caption shows the
    ''' emptied list.
    ''' </summary>
    Public Sub ClearValues()
        Try
            If lstAlerts.Items.Count > 0 Then lstAlerts.Items.Clear()
            UpdateFilterDescription()
            UpdateTitleDescription(0, 0, 0)
        Catch objException As Exception
        End Try
    End Sub
#End Region

#End Region

#Region "Class Events"

    ''' <summary>
    ''' The Handles-wired events fire while the combos are filled, so m_bolLoading must be True
    ''' before LoadFilterSeverity and LoadFilterCategory run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        m_bolLoading = True
        LoadFilterSeverity()
        LoadFilterCategory()
        ' The filter group starts collapsed at 16 pixels, and grpFilter_Click toggles it.
        grpFilter.AutoSize = False
        grpFilter.Height = 16
        UpdateFilterDescription()
        ' The dismiss menu item is wired here rather than with Handles, once per constructor call.
        AddHandler ctxDismissAlerts.Click, AddressOf ctxDismissAlerts_Click
    End Sub

    Public Sub New(ByVal colSelectedItems As TreeSelectionCollection)
        InitializeComponent()
        m_bolLoading = True
        LoadFilterSeverity()
        LoadFilterCategory()
        grpFilter.AutoSize = False
        grpFilter.Height = 16
        ' The selection is set before the Load handler, so the database check box already fits the
        ' selection type when the handlers are replayed.
        SelectedItems = colSelectedItems
        UpdateFilterDescription()
        AddHandler ctxDismissAlerts.Click, AddressOf ctxDismissAlerts_Click
    End Sub

    Private Sub lstAlerts_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAlerts.DoubleClick
        Try
            If Not (lstAlerts.SelectedItems.Count = 1) Then Throw New Exception("Please select a single alert")
            ' Subitem 2 holds the server name and subitem 1 the alert ID. Text that is not a
            ' number makes CInt throw, and the message box below shows it.
            Dim frmCurrent As frmAlert = New frmAlert(lstAlerts.SelectedItems(0).SubItems(2).Text.ToString, CInt(lstAlerts.SelectedItems(0).SubItems(1).Text), True, False)
            frmCurrent.ShowDialog(Me)
            If frmCurrent.Dismissed Then
                ' The row is removed at once, and the reload then rebuilds the list from the
                ' servers.
                lstAlerts.SelectedItems(0).Remove()
                RefreshValues(SelectedItems)
            End If
        Catch objException As Exception
            ' Errors here, including the single-selection check, go to a message box instead of
            ' the logger.
            MsgBox(objException.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub lstAlerts_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstAlerts.ColumnClick
        Try
            If m_enuSortOrder = ListViewSorter.SortOrderEnum.ASC Then
                m_enuSortOrder = ListViewSorter.SortOrderEnum.DESC
            Else
                m_enuSortOrder = ListViewSorter.SortOrderEnum.ASC
            End If

            ' Assigning ListViewItemSorter makes the ListView sort right away with the new
            ' comparer.
            lstAlerts.ListViewItemSorter = New ListViewSorter(e.Column, m_enuSortOrder)
        Catch objException As Exception
            ActivityLogger.Exception(objException, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Delete dismisses, Ctrl+C copies and Ctrl+A selects all.
    ''' </summary>
    Private Sub lstAlerts_DelKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstAlerts.KeyDown
        Try
            If e.KeyCode = Keys.Delete Then
                ctxDismissAlerts_Click(Me, Nothing)
            ElseIf e.Control And e.KeyCode = Keys.C Then
                ctxCopyToClipboard_Click(Me, Nothing)
            ElseIf e.Control And e.KeyCode = Keys.A Then
                Try
                    ' ResumeLayout is in the Finally, so layout resumes even if selecting an item
                    ' throws.
                    lstAlerts.SuspendLayout()
                    For Each lviCurrent As ListViewItem In lstAlerts.Items
                        ' Items already selected are skipped, so their selection is not set again.
                        If Not lviCurrent.Selected Then lviCurrent.Selected = True
                    Next
                Catch objException As Exception
                Finally
                    lstAlerts.ResumeLayout()
                End Try
            End If
        Catch objException As Exception
            ' A ThreadAbortException is not logged, and every other exception is.
            If Not objException.GetType Is GetType(Threading.ThreadAbortException) Then
                ActivityLogger.Exception(objException, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Wired with AddHandler in the constructors and called by the Delete key. Dismisses each
    ''' selected alert (subitem 1 the ID, subitem 2 the server), reading each server's active alerts
    ''' once, then reloads the list.
    ''' </summary>
    Private Sub ctxDismissAlerts_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If lstAlerts.SelectedItems.Count = 0 Then Throw New Exception("No alerts were selected")
            ' Any answer other than Yes leaves without dismissing anything.
            If MsgBox("Are you sure you wish to DISMISS the " & lstAlerts.SelectedItems.Count.ToString & " selected alert(s)?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
            Dim dicAlerts As New Dictionary(Of String, Engine.Pro.ActiveAlertCollection)
            For Each lviCurrent As ListViewItem In lstAlerts.SelectedItems
                Dim strServerName As String = lviCurrent.SubItems(2).Text
                ' Each server is queried once per click, with the database flag True and the same
                ' empty category and -1 limit and severity that LoadValuesAsync uses for unchecked
                ' filters.
                If Not dicAlerts.ContainsKey(strServerName) Then dicAlerts.Add(strServerName, Servers(strServerName).ActiveAlerts(True, "", -1, -1))
                ' The alert is looked up by the ID in subitem 1. If this throws, the loop stops
                ' and the reload is skipped, but alerts already dismissed stay dismissed.
                dicAlerts(strServerName).Item(CInt(lviCurrent.SubItems(1).Text)).Dismiss()
            Next
            RefreshValues(SelectedItems)
        Catch objException As Exception
            ActivityLogger.Exception(objException, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub chkShowDatabaseAlerts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Unlike the filter handlers, this one does not check m_bolLoading.
            RefreshValues(SelectedItems)
        Catch objException As Exception
            ActivityLogger.Exception(objException, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The order of these items sets the index passed as severity: 0 Information, 1 Succeeded, 2
    ''' Warning, 3 ERROR.
    ''' </summary>
    Private Sub LoadFilterSeverity()
        Try
            cmbFilterSeverity.Items.Clear()
            cmbFilterSeverity.Items.Add(Engine.Pro.Alert.AlertSeverityEnum.Information.ToString)
            cmbFilterSeverity.Items.Add(Engine.Pro.Alert.AlertSeverityEnum.Succeeded.ToString)
            cmbFilterSeverity.Items.Add(Engine.Pro.Alert.AlertSeverityEnum.Warning.ToString)
            cmbFilterSeverity.Items.Add(Engine.Pro.Alert.AlertSeverityEnum.ERROR.ToString)
            ' This fires SelectedIndexChanged. With m_bolLoading True, the handler only updates
            ' the caption and starts no load.
            cmbFilterSeverity.SelectedItem = Engine.Pro.Alert.AlertSeverityEnum.ERROR.ToString
        Catch objException As Exception
            ActivityLogger.Exception(objException, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' The selected text is passed as the category to ActiveAlerts exactly as written here. The
    ''' first entry is the default.
    ''' </summary>
    Private Sub LoadFilterCategory()
        Try
            cmbFilterCategory.Items.Clear()
            cmbFilterCategory.Items.Add("Database - Maintenance")
            cmbFilterCategory.Items.Add("Database - Files")
            cmbFilterCategory.Items.Add("Database - Properties")
            cmbFilterCategory.Items.Add("Server - Jobs")
            cmbFilterCategory.Items.Add("Server - Databases")
            cmbFilterCategory.Items.Add("Server - Logical Drives")
            cmbFilterCategory.Items.Add("Server - Memory")
            cmbFilterCategory.Items.Add("Server - Processor")
            cmbFilterCategory.SelectedIndex = 0
        Catch objException As Exception
            ActivityLogger.Exception(objException, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' For counts 2, 0 and 5 the title becomes "Active Alerts [ERRORS: 2, INFO: 5]". All zeros give
    ''' plain "Active Alerts".
    ''' </summary>
    Private Sub UpdateTitleDescription(ByVal intErrorCount As Integer, ByVal intWarningCount As Integer, ByVal intInfoCount As Integer)
        Try
            Dim strCounters As String = ""
            If intErrorCount > 0 Then strCounters &= "ERRORS: " & intErrorCount.ToString
            If intWarningCount > 0 Then
                If strCounters <> "" Then
                    strCounters &= ", WARNINGS: " & intWarningCount.ToString
                Else
                    strCounters &= "WARNINGS: " & intWarningCount.ToString
                End If
            End If

            If intInfoCount > 0 Then
                If strCounters <> "" Then
                    strCounters &= ", INFO: " & intInfoCount.ToString
                Else
                    strCounters &= "INFO: " & intInfoCount.ToString
                End If
            End If

            If strCounters <> "" Then strCounters = " [" & strCounters & "]"
            grpActiveAlerts.Text = "Active Alerts" & strCounters
        Catch objException As Exception
            grpActiveAlerts.Text = "Active Alerts"
        End Try
    End Sub

    ''' <summary>
    ''' With severity Warning and all databases checked, the caption reads "[FILTER: Severity
    ''' 'Warning', From all databases] Displaying 3 items &gt;&gt;&gt;". A null combo selection
    ''' makes ToString throw, and the caption then falls back to "FILTER: NONE".
    ''' </summary>
    Private Sub UpdateFilterDescription()
        Dim strFilterDesc As String = ""
        Try
            If chkFilterSeverity.Checked Then strFilterDesc &= "Severity '" & cmbFilterSeverity.SelectedItem.ToString & "'"
            If chkFilterLimit.Checked Then
                If strFilterDesc <> "" Then strFilterDesc &= ", "
                strFilterDesc &= "Limit " & numFilterLimit.Value.ToString & " items"
            End If
            If chkFilterCategory.Checked Then
                If strFilterDesc <> "" Then strFilterDesc &= ", "
                strFilterDesc &= "Category '" & cmbFilterCategory.SelectedItem.ToString & "'"
            End If
            If chkFilterDatabases.Checked Then
                If strFilterDesc <> "" Then strFilterDesc &= ", "
                strFilterDesc &= "From all databases"
            End If

            If strFilterDesc = "" Then
                strFilterDesc = "FILTER: NONE"
            Else
                strFilterDesc = "FILTER: " & strFilterDesc
            End If
        Catch objException As Exception
            strFilterDesc = "FILTER: NONE"
        End Try

        Try
            ' "<<<" marks the expanded group (AutoSize) and ">>>" the collapsed one, following the
            ' toggle in grpFilter_Click.
            If grpFilter.AutoSize Then
                grpFilter.Text = "[" & strFilterDesc & "] Displaying " & lstAlerts.Items.Count.ToString & " items <<<"
            Else
                grpFilter.Text = "[" & strFilterDesc & "] Displaying " & lstAlerts.Items.Count.ToString & " items >>>"
            End If
        Catch objException As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The same handler serves the check box and the number box. A value change reloads even while
    ''' the limit is unchecked, but the load ignores the value then.
    ''' </summary>
    Private Sub chkFilterLimit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterLimit.CheckedChanged, numFilterLimit.ValueChanged
        Try
            numFilterLimit.Enabled = chkFilterLimit.Checked
            ' The reload comes before the caption update. Both read the same check box states.
            If Not m_bolLoading Then RefreshValues(SelectedItems)
            UpdateFilterDescription()
        Catch objException As Exception
            ActivityLogger.Exception(objException, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub chkFilterSeverity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterSeverity.CheckedChanged, cmbFilterSeverity.SelectedIndexChanged
        Try
            cmbFilterSeverity.Enabled = chkFilterSeverity.Checked
            If Not m_bolLoading Then RefreshValues(SelectedItems)
            UpdateFilterDescription()
        Catch objException As Exception
            ActivityLogger.Exception(objException, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub chkFilterCategory_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterCategory.CheckedChanged, cmbFilterCategory.SelectedIndexChanged
        Try
            cmbFilterCategory.Enabled = chkFilterCategory.Checked
            If Not m_bolLoading Then RefreshValues(SelectedItems)
            UpdateFilterDescription()
        Catch objException As Exception
            ActivityLogger.Exception(objException, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub chkFilterDatabases_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterDatabases.CheckedChanged
        Try
            If Not m_bolLoading Then RefreshValues(SelectedItems)
            UpdateFilterDescription()
        Catch objException As Exception
            ActivityLogger.Exception(objException, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Each filter handler is replayed once with m_bolLoading True, which syncs Enabled states and
    ''' the caption without loading. Clearing the flag afterwards lets later user changes reload.
    ''' Load itself starts no data load; rows appear only after RefreshValues.
    ''' </summary>
    Private Sub usrMcAlerts_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            m_bolLoading = True
            chkFilterLimit_CheckedChanged(Me, Nothing)
            chkFilterSeverity_CheckedChanged(Me, Nothing)
            chkFilterCategory_CheckedChanged(Me, Nothing)
            chkFilterDatabases_CheckedChanged(Me, Nothing)
            m_bolLoading = False
        Catch objException As Exception
            ActivityLogger.Exception(objException, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub grpFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpFilter.Click
        Try
            ' Collapsed means AutoSize False at 16 pixels, and expanded means AutoSize True. The
            ' caption is refreshed afterwards to flip the arrows.
            If grpFilter.AutoSize Then
                grpFilter.AutoSize = False
                grpFilter.Height = 16
            Else
                grpFilter.AutoSize = True
            End If
            UpdateFilterDescription()
        Catch objException As Exception
            ActivityLogger.Exception(objException, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub ctxCopyToClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxCopyToClipboard.Click
        Try
            If lstAlerts.SelectedItems.Count = 0 Then Throw New Exception("No alerts were selected")
            Dim strToClipboard As String = ""
            For Each lviCurrent As ListViewItem In lstAlerts.SelectedItems
                If strToClipboard <> "" Then strToClipboard &= vbCrLf
                ' Each selected row becomes one line such as "<start date> WARNING [server]:
                ' description (category)". The lines are joined with CRLF.
                strToClipboard &= lviCurrent.SubItems(4).Text & " "
                ' A StateImageIndex outside 0 to 3 adds no severity word.
                Select Case lviCurrent.StateImageIndex
                    Case 0
                        strToClipboard &= "INFORMATION "
                    Case 1
                        strToClipboard &= "SUCCEEDED "
                    Case 2
                        strToClipboard &= "WARNING "
                    Case 3
                        strToClipboard &= "ERROR "
                End Select
                strToClipboard &= "[" & lviCurrent.SubItems(2).Text & "]: "
                strToClipboard &= lviCurrent.SubItems(6).Text
                strToClipboard &= " (" & lviCurrent.SubItems(5).Text & ")"
            Next

            Clipboard.SetDataObject(strToClipboard)
        Catch objException As Exception
            MsgBox(objException.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Only the thread started last is aborted. Older loads are left to exit at their token checks.
    ''' Setting the field to Nothing makes a second Close do nothing.
    ''' </summary>
    Public Sub Close()
        Try
            If Not m_trdValues Is Nothing Then
                m_trdValues.Abort()
                m_trdValues = Nothing
            End If
        Catch objException As Exception
        End Try
    End Sub

#End Region

End Class
