' Lists the databases of the server picked in the tree, loading them on a background thread so the
' window stays responsive. RefreshValues stores the selection, issues a new sync Guid and starts a
' thread running LoadValuesAsync. The worker keeps its own copy of that Guid and checks it before
' each step it marshals to the UI, so an older run stops once a newer refresh has begun. It builds
' the list items off the UI thread, then uses Invoke to clear the view, add the items and update
' the filter caption and summary labels. The system-databases checkbox reloads, column clicks
' toggle sorting, a double click opens one database, and closing the window aborts the latest
' worker.
Imports BelvoNor.Pro.Console.EnterpriseModule
Imports WeifenLuo.WinFormsUI

Public Class frmMgmCenterServerDatabases
#Region "   Declarations    "
    ''' <summary>
    ''' The selection the list was last loaded for; the worker reads it, and so does the
    ''' double-click handler, which uses its server name to find the clicked database.
    ''' </summary>
    Private m_objSelectedItem As TreeSelection
    ''' <summary>
    ''' Shared by all columns, so each header click flips the direction no matter which column was
    ''' clicked before.
    ''' </summary>
    Private m_enuSortOrder As ListViewSorter.SortOrderEnum = ListViewSorter.SortOrderEnum.ASC

    ''' <summary>
    ''' Only the most recently started worker is kept here; older ones are not tracked and end at
    ''' their next Guid check.
    ''' </summary>
    Private m_trdValues As Threading.Thread
    ''' <summary>
    ''' Identifies the current load; a worker whose copy no longer matches this value has been
    ''' superseded and must not touch the UI again.
    ''' </summary>
    Private m_uidSync As Guid
    ''' <summary>
    ''' Serializes concurrent RefreshValues calls so the selection, Guid and thread field are
    ''' replaced as one group.
    ''' </summary>
    Private m_objRefreshValuesLock As New Object()
#End Region

#Region "   Load values thread  "
    Private ReadOnly Property SelectedItem() As TreeSelection
        Get
            Return m_objSelectedItem
        End Get
    End Property
    ''' <summary>
    ''' Callable from any thread; it never waits for the load, and any error while starting the
    ''' thread is swallowed.
    ''' </summary>
    Public Sub RefreshValues(ByVal objSelectedItem As TreeSelection)
        SyncLock (m_objRefreshValuesLock)
            Try

                ' Store the selected item
                m_objSelectedItem = objSelectedItem

                ' Generate a new sync id for the new thread
                m_uidSync = Guid.NewGuid()

                ' Refresh the values
                m_trdValues = New Threading.Thread(New Threading.ThreadStart(AddressOf LoadValuesAsync))
                ' Hides any indicator left by an earlier run before the new thread starts; the new
                ' run shows it again once it passes its first Guid check.
                StopLoadingPic(picLoading)
                ' The previous worker keeps running; it gives up at its next comparison with
                ' m_uidSync.
                m_trdValues.Start()

            Catch excError As Exception

            End Try
        End SyncLock
    End Sub
    Private Sub LoadValuesAsync()
        Dim objItem As ListViewItem

        ' Copied before any work so later comparisons detect a RefreshValues call made while this
        ' thread runs.
        Dim uidSync As Guid = m_uidSync

        ' Taken once so the whole run uses one selection even if a newer refresh replaces the
        ' field.
        Dim objSelectedItem As TreeSelection = SelectedItem

        ' These early returns come before the Try, so the Finally is skipped; the indicator was
        ' never shown on this path.
        If objSelectedItem Is Nothing Then Return
        If objSelectedItem.SelectionType <> TreeSelection.TreeSelectionTypeEnum.Server Then Return

        ' Invoke runs each step on the UI thread and waits for it, so clear, add, caption and
        ' summary happen in that order. Any exception ends the run silently, while the Finally
        ' still hides the indicator if this run is current.
        Try

            ' Check sync id
            If uidSync <> m_uidSync Then Return

            ' Update indicator
            Invoke(New StartLoadingPicDelegate(AddressOf StartLoadingPic), lstDatabases.Location, picLoading, True)

            ' Check sync id
            If uidSync <> m_uidSync Then Return

            ' Clear values
            Invoke(New ClearValuesDelegate(AddressOf ClearValues)) '' on thread 

            ' Load values
            Dim lstItems As New List(Of ListViewItem)
            ' Example: a user database online, one offline and a system database with the box
            ' unchecked gives active 2, not online 1, and a total of both sizes.
            Dim intRecordCountActive As Integer = 0
            Dim intRecordCountNotOnline As Integer = 0
            Dim lngToltalSizeActive As Long = 0

            ' A disconnected server throws here and the throw is swallowed, so the run still
            ' continues with an empty list and zero totals.
            Try

                If Not Servers.Item(objSelectedItem.ServerName).IsConnected Then
                    Throw New Exception("Unable to establish connection to the server")
                End If

                ' Using disposes the enumerator even when a database property throws part way,
                ' which aborts the rest of the list.
                Using objDatabases As IEnumerator(Of BelvoNor.Engine.Pro.Database) = Servers.Item(objSelectedItem.ServerName).DatabasesWithAdvanced.Values.GetEnumerator
                    While objDatabases.MoveNext
                        With objDatabases.Current
                            ' System databases are listed only when the checkbox is ticked; every
                            ' other type is always listed.
                            If chkSystem.Checked OrElse .Type <> BelvoNor.Engine.Base.DatabaseBASE.DatabaseTypeEnum.SystemDatabase Then
                                Dim lngDbSize As Int64 = 0
                                Dim lngDbDataSize As Int64 = 0
                                Dim lngDbLogSize As Int64 = 0
                                lngDbDataSize = .DataSize
                                lngDbLogSize = .LogSize
                                lngDbSize = lngDbDataSize + lngDbLogSize
                                ' A new ListViewItem already holds one sub-item, its own empty
                                ' text, used as the status column showing the icon; the name
                                ' therefore lands at index 1, which the double-click handler
                                ' reads.
                                objItem = New ListViewItem
                                ' status
                                objItem.SubItems.Add(.Name)
                                ' Total, data and log sizes go in as formatted text, in that order
                                ' after the name.
                                objItem.SubItems.Add(FormatBytes(lngDbSize, True))
                                objItem.SubItems.Add(FormatBytes(lngDbDataSize, True))
                                objItem.SubItems.Add(FormatBytes(lngDbLogSize, True))
                                objItem.SubItems.Add(.Status.ToString)
                                objItem.SubItems.Add(.Remarks.ToString)

                                ' Set color
                                If .Type = BelvoNor.Engine.Base.DatabaseBASE.DatabaseTypeEnum.SystemDatabase Then
                                    ' System databases
                                    Select Case .AlertSeverity
                                        ' System databases get their own icons whatever their
                                        ' status, and they never add to the not-online count.
                                        Case BelvoNor.Engine.Pro.Alert.AlertSeverityEnum.ERROR
                                            objItem.ImageKey = "SystemError"
                                            objItem.BackColor = Color.MistyRose
                                        Case BelvoNor.Engine.Pro.Alert.AlertSeverityEnum.WARNING
                                            objItem.ImageKey = "SystemWarning"
                                            objItem.BackColor = Color.LightYellow
                                        Case Else
                                            objItem.ImageKey = "Database"
                                            objItem.BackColor = Color.White
                                    End Select
                                ElseIf .Status = BelvoNor.Engine.Base.DatabasePropertiesBASE.StatusEnum.Online Then
                                    ' Online                                                        
                                    Select Case .AlertSeverity
                                        Case BelvoNor.Engine.Pro.Alert.AlertSeverityEnum.ERROR
                                            objItem.ImageKey = "DatabaseError"
                                            objItem.BackColor = Color.MistyRose
                                        Case BelvoNor.Engine.Pro.Alert.AlertSeverityEnum.WARNING
                                            objItem.ImageKey = "DatabaseWarning"
                                            objItem.BackColor = Color.LightYellow
                                        Case Else
                                            objItem.ImageKey = "Database"
                                            objItem.BackColor = Color.White
                                    End Select
                                Else
                                    ' "Not online" or "Unknown or other status
                                    intRecordCountNotOnline += 1
                                    ' Any status other than Online lands here, unknown ones
                                    ' included, and picks an offline variant of the icon for each
                                    ' severity.
                                    Select Case .AlertSeverity
                                        Case BelvoNor.Engine.Pro.Alert.AlertSeverityEnum.ERROR
                                            objItem.ImageKey = "DatabaseErrorOffline"
                                            objItem.BackColor = Color.MistyRose
                                        Case BelvoNor.Engine.Pro.Alert.AlertSeverityEnum.WARNING
                                            objItem.ImageKey = "DatabaseWarningOffline"
                                            objItem.BackColor = Color.LightYellow
                                        Case Else
                                            objItem.ImageKey = "DatabaseOffline"
                                            objItem.BackColor = Color.White
                                    End Select
                                End If

                                ' Counts every listed database, online or not, so the summary
                                ' total includes the not-online ones.
                                intRecordCountActive += 1
                                lngToltalSizeActive += lngDbSize

                                ' Items are only collected here; after the loop they are handed to
                                ' the UI in one AddListItems call, after a second clear that
                                ' removes anything shown meanwhile.
                                lstItems.Add(objItem)
                            End If
                        End With
                    End While
                End Using

            Catch excError As Exception
                ' Database can be completely ignored
            End Try


            ' Check sync id
            If uidSync <> m_uidSync Then Return

            ' Clear values
            Invoke(New ClearValuesDelegate(AddressOf ClearValues)) '' on thread 

            ' Check sync id
            If uidSync <> m_uidSync Then Return

            ' Display values
            Invoke(New AddListItemsDelegate(AddressOf AddListItems), lstDatabases, lstItems) '' on thread (but does it's own checking)

            ' Check sync id
            If uidSync <> m_uidSync Then Return

            ' Update filter view
            Invoke(New UpdateFilterDescriptionDelegate(AddressOf UpdateFilterDescription)) ' on thread


            ' Check sync id
            If uidSync <> m_uidSync Then Return

            ' Update summary info
            Invoke(New UpdateSummaryInfoDelegate(AddressOf UpdateSummaryInfo), lngToltalSizeActive, intRecordCountActive, intRecordCountNotOnline)


        Catch excError As Exception

        Finally

            ' Only the current loader hides the indicator. A superseded one would otherwise hide
            ' the indicator a newer run is showing.
            ' The window may have been closed while it loaded; its handle is gone then.
            ' BeginInvoke: the Abort in FormClosed can hold the UI thread until this Finally ends.
            Try
                If uidSync = m_uidSync Then BeginInvoke(New StopLoadingPicDelegate(AddressOf StopLoadingPic), picLoading)
            Catch ex As Exception
            End Try

        End Try
    End Sub
    ''' <summary>
    ''' Receives the worker's totals; the third argument is the not-online count, so 2 shows "(2
    ''' database(s) NOT ONLINE)" and 0 clears the text.
    ''' </summary>
    Private Sub UpdateSummaryInfo(ByVal lngTotalDbSize As Long, ByVal intDbTotalCount As Integer, ByVal intDbStatusCount As Integer)
        Try

            ' Labels turn black here after ClearValues greyed them, marking the figures as loaded.
            lblDbSize.Text = Global.BelvoNor.Pro.Console.EnterpriseModule.FormatBytes(lngTotalDbSize, True)
            lblDbSize.ForeColor = Color.Black
            lblDbNum.Text = intDbTotalCount.ToString
            lblDbNum.ForeColor = Color.Black

            If intDbStatusCount > 0 Then
                lblDbStatus.Text = "(" & intDbStatusCount.ToString & " database(s) NOT ONLINE)"
            Else
                lblDbStatus.Text = ""
            End If

            ' Runs after AddListItems, so the count reflects the rows just added.
            If lstDatabases.Items.Count = 0 Then
                ' Auto-width column to the header when no items are listed
                lstDatabases.Columns(6).Width = -2
            Else
                ' Auto-width column to the content when there ARE databases in the list
                lstDatabases.Columns(6).Width = -1
            End If

        Catch excError As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Delegate types the worker passes to Invoke; their signatures must match the methods they
    ''' wrap.
    ''' </summary>
    Public Delegate Sub ClearValuesDelegate()
    Private Delegate Sub UpdateFilterDescriptionDelegate()
    Private Delegate Sub UpdateSummaryInfoDelegate(ByVal lngTotalDbSize As Long, ByVal intDbTotalCount As Integer, ByVal intDbStatusCount As Integer)
    ''' <summary>
    ''' Runs twice per load, before and after fetching, leaving grey "???" placeholders until
    ''' UpdateSummaryInfo fills them in.
    ''' </summary>
    Public Sub ClearValues()
        Try
            ' Summary
            lblDbNum.Text = "???"
            lblDbNum.ForeColor = Color.Gray
            lblDbSize.Text = "???"
            lblDbSize.ForeColor = Color.Gray
            lblDbStatus.Text = ""
            ' List
            If lstDatabases.Items.Count > 0 Then lstDatabases.Items.Clear()
            ' Filter
            UpdateFilterDescription()
        Catch excError As Exception

        End Try
    End Sub
#End Region

#Region "   Controls    "
    ''' <summary>
    ''' Reloads the same server so the system-database filter takes effect at once.
    ''' </summary>
    Private Sub chkSystem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSystem.Click
        RefreshValues(SelectedItem)
    End Sub
#End Region

#Region "   Listview events    "
    ''' <summary>
    ''' Example: starting at ASC, a first click on any column sorts descending, and a click on
    ''' another column then sorts that one ascending.
    ''' </summary>
    Private Sub lstDatabases_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstDatabases.ColumnClick
        Try
            ' Help user to setup correct sort type
            If m_enuSortOrder = ListViewSorter.SortOrderEnum.ASC Then
                m_enuSortOrder = ListViewSorter.SortOrderEnum.DESC
            Else
                m_enuSortOrder = ListViewSorter.SortOrderEnum.ASC
            End If
            lstDatabases.ListViewItemSorter = New ListViewSorter(e.Column, m_enuSortOrder)
        Catch excError As Exception
            ActivityLogger.Exception(excError, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private Sub lstDatabases_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDatabases.DoubleClick
        Try
            ' Rows with a blank name are ignored; the trimmed name is the key into the server's
            ' Databases collection.
            If lstDatabases.SelectedItems.Count > 0 AndAlso Trim(lstDatabases.SelectedItems(0).SubItems(1).Text) <> "" Then
                ' Opens a new database window on every double click, even for a database that
                ' already has one open.
                With New frmMgmCenterDatabase(New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Database, "", SelectedItem.ServerName, Trim(lstDatabases.SelectedItems(0).SubItems(1).Text), "", EnterpriseModule.Servers.Item(SelectedItem.ServerName).Databases.Item(Trim(lstDatabases.SelectedItems(0).SubItems(1).Text))))
                    .Show()
                End With
            End If
        Catch excError As Exception
            ActivityLogger.Exception(excError, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region "   Constructor and  destructors   "
    ''' <summary>
    ''' The filter box starts collapsed at 16 pixels, matching the "&gt;&gt;&gt;" state of its
    ''' caption.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        grpFilter.AutoSize = False
        grpFilter.Height = 16
        UpdateFilterDescription()
    End Sub
#End Region

#Region "   Functions   "
    ''' <summary>
    ''' Resets the docking areas only when floating is the sole allowed area, so the panel can dock
    ''' at the bottom again when next shown.
    ''' </summary>
    Public Sub PrepareCloseForm()
        Try
            ' Need to do this to resolve focus bug on panels docked at center
            GlobalTreeServer.Focus()
            If DockAreas = Docking.DockAreas.Float Then
                ' If a panel is floated by us and is then hidden and shown again 
                ' the panel will keep the float dockstyle when we rather need 
                ' the panel to go back to the dockstyle of bottom 
                ' so we manually set that in this specific situation
                DockHandler.DockAreas = Docking.DockAreas.DockBottom
            End If
        Catch excError As Exception
        End Try
    End Sub
    Private Sub lblPanelFloat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPanelFloat.Click
        Try
            ' Float the current panel
            If Me.DockState <> Docking.DockState.Float Then Me.DockState = Docking.DockState.Float
        Catch excError As Exception
            MsgBox(excError.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Toggles between collapsed, at a fixed 16 pixel height, and auto-sized; the caption is
    ''' rebuilt to show the matching arrow.
    ''' </summary>
    Private Sub grpFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpFilter.Click
        Try

            If grpFilter.AutoSize Then
                grpFilter.AutoSize = False
                grpFilter.Height = 16
            Else
                grpFilter.AutoSize = True
            End If

            UpdateFilterDescription()

        Catch excError As Exception
            ActivityLogger.Exception(excError, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Example: with the box ticked, 5 rows and the group collapsed, the caption reads "[FILTER:
    ''' View System Databases] Displaying 5 items &gt;&gt;&gt;".
    ''' </summary>
    Private Sub UpdateFilterDescription()
        Dim strFilterText As String = ""
        Try

            If chkSystem.Checked = True Then
                strFilterText &= "View System Databases"
            End If

            If strFilterText = "" Then
                strFilterText = "FILTER: NONE"
            Else
                strFilterText = "FILTER: " & strFilterText
            End If

        Catch excError As Exception
            strFilterText = "FILTER: NONE"
        End Try

        Try
            ' "<<<" marks the expanded box and ">>>" the collapsed one, the direction a click
            ' would take it.
            If grpFilter.AutoSize Then
                grpFilter.Text = "[" & strFilterText & "] Displaying " & lstDatabases.Items.Count.ToString & " items <<<"
            Else
                grpFilter.Text = "[" & strFilterText & "] Displaying " & lstDatabases.Items.Count.ToString & " items >>>"
            End If
        Catch excError As Exception
        End Try
    End Sub
#End Region

#Region "   On Form Closed  "
    ''' <summary>
    ''' Aborts only the latest worker; older ones end at their next Guid check. An abort lands in
    ''' that worker's Finally, which posts the indicator hide instead of blocking.
    ''' </summary>
    Private Sub frm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If m_trdValues IsNot Nothing Then
                m_trdValues.Abort()
                m_trdValues = Nothing
            End If
        Catch excError As Exception
        End Try
    End Sub
#End Region

End Class
