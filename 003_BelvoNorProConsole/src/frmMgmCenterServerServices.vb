' Lists the Windows services of the server selected in the tree, loading them on a background
' thread and showing them in a ListView. RefreshValues stores the selection, issues a new Guid
' token and starts a worker running LoadValuesAsync. The worker builds the items off the UI thread
' and then marshals the clear, add, column sizing and caption steps back through Invoke. It checks
' the token before each step, so a newer refresh makes an older load stop without touching the
' list. Filter controls trigger a refresh once the form has loaded, a double-click opens a status
' popup, and closing the form aborts the last worker.
Imports System.Threading

Public Class frmMgmCenterServerServices

#Region "Delegates"
    ''' <summary>
    ''' Signatures for parameterless UI methods that the worker runs on the UI thread through
    ''' Invoke.
    ''' </summary>
    Public Delegate Sub ClearValuesDelegate()
    Private Delegate Sub UpdateFilterDescriptionDelegate()
    Private Delegate Sub FixColumnsWidthDelegate()
#End Region

#Region "Declarations"
    ''' <summary>
    ''' Holds only the most recently started worker, and this is the thread FormClosed aborts.
    ''' </summary>
    Private m_trdValues As Thread
    ''' <summary>
    ''' Per instance, so each open instance of this form has its own token and worker thread, and a
    ''' refresh supersedes only a load in progress in the same instance.
    ''' </summary>
    Private m_uidSync As Guid
    ''' <summary>
    ''' One direction shared by all columns and flipped on every header click, so clicking a
    ''' different column reverses the previous direction rather than starting ascending.
    ''' </summary>
    Private m_enuSortOrder As ListViewSorter.SortOrderEnum = ListViewSorter.SortOrderEnum.ASC
    Private m_objSelectedItem As TreeSelection
    ''' <summary>
    ''' Stays True until Load fires, so the SelectedIndexChanged raised while the constructor fills
    ''' the status combo does not start a load before any selection exists.
    ''' </summary>
    Private m_bolLoading As Boolean = True
    ''' <summary>
    ''' Serialises RefreshValues calls, so the selection, token and thread of one call are stored
    ''' together.
    ''' </summary>
    Private m_objRefreshValuesLock As New Object
#End Region

#Region "Properties"
    Private ReadOnly Property SelectedItem() As TreeSelection
        Get
            Return m_objSelectedItem
        End Get
    End Property
#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Initialize service list
    ''' </summary>
    ''' <param name="objSelectedItem"></param>
    ''' <remarks></remarks>
    Public Sub RefreshValues(ByVal objSelectedItem As TreeSelection)
        ' The selection and token are stored before the thread starts, so the new worker reads
        ' this call's values.
        SyncLock (m_objRefreshValuesLock)
            Try
                m_objSelectedItem = objSelectedItem
                m_uidSync = Guid.NewGuid()
                m_trdValues = New Thread(AddressOf LoadValuesAsync)
                ' Hides any indicator left by a superseded load; the new worker shows it again
                ' once its checks pass.
                StopLoadingPic(picLoading)
                m_trdValues.Start()
            Catch ex As Exception

            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Load values inside the form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadValuesAsync()
        ' Snapshot of the token. For example, load A holds g1 and a refresh sets g2; at the next
        ' check A sees g1 <> g2 and returns.
        Dim uidSync As Guid = m_uidSync
        Dim objSelection As TreeSelection = SelectedItem

        ' These exits come before the Try, so for a missing or non-server selection the indicator
        ' is not shown and the list keeps its current rows.
        If objSelection Is Nothing Then Exit Sub
        If objSelection.SelectionType <> TreeSelection.TreeSelectionTypeEnum.Server Then Exit Sub

        Try
            If uidSync <> m_uidSync Then Return

            ' Invoke is synchronous, so the worker waits until the UI thread has shown the
            ' indicator.
            Invoke(New StartLoadingPicDelegate(AddressOf StartLoadingPic), lstServices.Location, picLoading, True)

            If uidSync <> m_uidSync Then Return
            ' Empties the list first so the previous server's rows are not shown while the query
            ' runs.
            Invoke(New ClearValuesDelegate(AddressOf ClearValues))


            Dim lstNewServices As New List(Of ListViewItem)

            Dim strAddFilter As String = ""
            Dim bolShowSqlRelated As Boolean = True

            ' An empty string means no status filter; otherwise it is the combo's enum name, such
            ' as "Running".
            If chkFilterStatus.Checked Then strAddFilter = cmbFilterStatus.SelectedItem.ToString
            bolShowSqlRelated = chkFilterSqlRelated.Checked

            Try
                Dim newListitem As ListViewItem = Nothing
                Dim srvStatus As ServiceProcess.ServiceControllerStatus

                ' The throw is caught by the outer inner Catch below, leaving the list empty, so
                ' the steps after it still run: the list is cleared, the columns fit their headers
                ' and the caption shows 0 items.
                If Not CType(EnterpriseModule.Servers.Item(objSelection.ServerName), BelvoNor.Engine.Base.SQLServerBASE).IsConnected Then

                    Throw New System.Exception("Unable to establish connection to the server")
                End If

                For Each objSQLService As BelvoNor.Engine.Base.Service In CType(EnterpriseModule.Servers.Item(objSelection.ServerName), BelvoNor.Engine.Base.SQLServerBASE).Agent.Services(bolShowSqlRelated, strAddFilter)
                    ' Per-service Try: a service whose status or properties fail to read is
                    ' skipped, and the rest are still listed.
                    Try
                        newListitem = New ListViewItem
                        srvStatus = objSQLService.Status()
                        ' SubItems(0) is the item's own empty text, so Name lands at index 1,
                        ' which the double-click handler reads. The columns run 1 to 5 as name,
                        ' status, startup, security and description.
                        newListitem.SubItems.Add(objSQLService.Name)

                        newListitem.SubItems.Add(srvStatus.ToString())
                        newListitem.SubItems.Add(objSQLService.Startup.ToString())
                        newListitem.SubItems.Add(objSQLService.Security())
                        newListitem.SubItems.Add(objSQLService.Description)

                        ' Only Running gets image 1 and a green tint; every other state, pending
                        ' ones included, gets image 3 and a red tint.
                        If srvStatus = ServiceProcess.ServiceControllerStatus.Running Then
                            newListitem.StateImageIndex = 1
                            newListitem.BackColor = Color.Honeydew
                        Else
                            newListitem.StateImageIndex = 3
                            newListitem.BackColor = Color.MistyRose
                        End If

                        lstNewServices.Add(newListitem)
                    Catch ex As Exception

                    End Try
                Next
            Catch ex As Exception

            End Try

            If uidSync <> m_uidSync Then Return
            ' Clears again right before adding, so the new items are added to an empty list and
            ' the caption is refreshed.
            Invoke(New ClearValuesDelegate(AddressOf ClearValues))

            If uidSync <> m_uidSync Then Return
            Invoke(New AddListItemsDelegate(AddressOf AddListItems), lstServices, lstNewServices)

            If uidSync <> m_uidSync Then Return
            ' Runs after the add so that width -1 measures the new content.
            Invoke(New FixColumnsWidthDelegate(AddressOf FixColumnsWidth))

            If uidSync <> m_uidSync Then Return
            ' Runs last so the caption's item count includes the added rows.
            Invoke(New UpdateFilterDescriptionDelegate(AddressOf UpdateFilterDescription))

            lstNewServices = Nothing
        Catch ex As Exception
        Finally
            ' Only the current load hides the indicator. A superseded load leaves it to the newer
            ' one.
            ' The window may have been closed while it loaded; its handle is gone then.
            ' BeginInvoke: the Abort in FormClosed can hold the UI thread until this Finally ends.
            Try
                ' BeginInvoke queues the call without waiting. The Try covers a form whose handle
                ' was destroyed on close.
                If uidSync = m_uidSync Then BeginInvoke(New StopLoadingPicDelegate(AddressOf StopLoadingPic), picLoading)
            Catch objException As Exception
            End Try
        End Try
    End Sub

    Private Sub FixColumnsWidth()
        Try
            If lstServices.Items.Count = 0 Then
                ' On an empty list, ListView width -2 sizes each column to its header text;
                ' otherwise -1 sizes it to its longest item. Column 0 is never resized.
                lstServices.Columns(1).Width = -2
                lstServices.Columns(2).Width = -2
                lstServices.Columns(3).Width = -2
                lstServices.Columns(4).Width = -2
                lstServices.Columns(5).Width = -2
            Else
                lstServices.Columns(1).Width = -1
                lstServices.Columns(2).Width = -1
                lstServices.Columns(3).Width = -1
                lstServices.Columns(4).Width = -1
                lstServices.Columns(5).Width = -1
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clear all values in list
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearValues()
        Try
            ' Also refreshes the caption, so its count drops to 0.
            If lstServices.Items.Count > 0 Then lstServices.Items.Clear()
            UpdateFilterDescription()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lstServices_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstServices.ColumnClick
        Try
            If m_enuSortOrder = ListViewSorter.SortOrderEnum.ASC Then
                m_enuSortOrder = ListViewSorter.SortOrderEnum.DESC
            Else
                m_enuSortOrder = ListViewSorter.SortOrderEnum.ASC
            End If

            ' Assigning a new sorter makes the ListView sort its items at once by the clicked
            ' column.
            lstServices.ListViewItemSorter = New ListViewSorter(e.Column, m_enuSortOrder)

        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    Private Sub lstServices_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstServices.DoubleClick
        Dim frmStatus As ezmsServiceStatusPopup

        Try
            ' SelectedItems(0) throws when nothing is selected; the Catch logs it. Rows with a
            ' blank name are ignored.
            If Trim(lstServices.SelectedItems(0).SubItems(1).Text) <> "" Then
                ' Wraps the named service in a collection for the popup. ShowDialog blocks until
                ' the popup closes.
                frmStatus = New ezmsServiceStatusPopup(New BelvoNor.Engine.Base.ServiceCollection(CType(EnterpriseModule.Servers.Item(SelectedItem.ServerName), BelvoNor.Engine.Base.SQLServerBASE).Service(Trim(lstServices.SelectedItems(0).SubItems(1).Text))))
                frmStatus.ShowDialog(Me)

                If frmStatus.ServiceStatusChanged Then
                    ' Case-insensitive match against the server's own Service: if that one
                    ' changed, the host is asked to refresh everything; otherwise only this list
                    ' reloads.
                    If Trim(lstServices.SelectedItems(0).SubItems(1).Text).ToUpper = CType(EnterpriseModule.Servers.Item(SelectedItem.ServerName), BelvoNor.Engine.Base.SQLServerBASE).Service.Name.ToUpper Then
                        RaiseEvent RefreshAllValues()
                    Else
                        RefreshValues(SelectedItem)
                    End If
                End If
            End If
        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        'Add functionality
        PopulateStatusFilterCombo()
        ' Starts collapsed at 16 pixels; grpFilter_Click toggles between this and auto-size.
        grpFilter.AutoSize = False
        grpFilter.Height = 16
        UpdateFilterDescription()
    End Sub
#End Region

#Region "Public Functions"
    Public Sub PrepareCloseForm()
        Try
            ' Moves focus to the server tree. A window whose dock areas are exactly Float is then
            ' allowed to dock at the bottom.
            EnterpriseModule.GlobalTreeServer.Focus()

            If Me.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.Float Then
                DockHandler.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.DockBottom
            End If
        Catch ex As System.Exception
        End Try
    End Sub
#End Region

#Region "Private Functions"
    Private Sub PopulateStatusFilterCombo()
        Try
            cmbFilterStatus.Items.Clear()
            cmbFilterStatus.Items.Add(ServiceProcess.ServiceControllerStatus.Running.ToString)
            cmbFilterStatus.Items.Add(ServiceProcess.ServiceControllerStatus.StartPending.ToString)
            cmbFilterStatus.Items.Add(ServiceProcess.ServiceControllerStatus.Stopped.ToString)
            cmbFilterStatus.Items.Add(ServiceProcess.ServiceControllerStatus.StopPending.ToString)
            cmbFilterStatus.Items.Add(ServiceProcess.ServiceControllerStatus.Paused.ToString)
            cmbFilterStatus.Items.Add(ServiceProcess.ServiceControllerStatus.PausePending.ToString)
            cmbFilterStatus.Items.Add(ServiceProcess.ServiceControllerStatus.ContinuePending.ToString)

            ' Sets the default to Running. This raises SelectedIndexChanged, which reaches
            ' chkFilterStatus_CheckedChanged while m_bolLoading is still True.
            cmbFilterStatus.SelectedItem = ServiceProcess.ServiceControllerStatus.Running.ToString
        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub grpFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpFilter.Click
        Try
            ' Toggles between the 16-pixel strip and full size, then redraws the caption so its
            ' arrows match.
            If grpFilter.AutoSize Then
                grpFilter.AutoSize = False
                grpFilter.Height = 16
            Else
                grpFilter.AutoSize = True
            End If

            UpdateFilterDescription()
        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Example: with both filters checked, Running selected, 12 rows and the group collapsed, the
    ''' caption is "[FILTER: Only SQL related, Status 'Running'] Displaying 12 items &gt;&gt;&gt;".
    ''' </summary>
    Private Sub UpdateFilterDescription()
        Dim strFilter As String = ""

        Try
            If chkFilterSqlRelated.Checked Then
                strFilter &= "Only SQL related"
            End If

            If chkFilterStatus.Checked Then
                If strFilter <> "" Then strFilter &= ", "
                strFilter &= "Status '" & cmbFilterStatus.SelectedItem.ToString & "'"
            End If

            If strFilter = "" Then
                strFilter = "FILTER: NONE"
            Else
                strFilter = "FILTER: " & strFilter
            End If
        Catch ex As System.Exception
            ' Reached if the combo has no selected item, since ToString on it throws.
            strFilter = "FILTER: NONE"
        End Try

        Try
            ' The <<< arrows mark the expanded state and >>> the collapsed one.
            If grpFilter.AutoSize Then
                grpFilter.Text = "[" & strFilter & "] Displaying " & lstServices.Items.Count.ToString & " items <<<"
            Else
                grpFilter.Text = "[" & strFilter & "] Displaying " & lstServices.Items.Count.ToString & " items >>>"
            End If
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub frmMgmCenterServerServices_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        m_bolLoading = False
    End Sub

    Private Sub chkFilterSqlRelated_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterSqlRelated.CheckedChanged
        Try
            ' Reloads with the current selection and then updates the caption.
            If Not m_bolLoading Then RefreshValues(SelectedItem)
            UpdateFilterDescription()
        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub chkFilterStatus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterStatus.CheckedChanged, cmbFilterStatus.SelectedIndexChanged
        Try
            ' The combo can be edited only while the status filter is on; this handler also runs
            ' when the combo value changes.
            cmbFilterStatus.Enabled = chkFilterStatus.Checked
            If Not m_bolLoading Then RefreshValues(SelectedItem)
            UpdateFilterDescription()
        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub lblPanelFloat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPanelFloat.Click
        Try
            ' Setting DockState only when it differs avoids undocking an already floating window
            ' again.
            If Me.DockState <> WeifenLuo.WinFormsUI.Docking.DockState.Float Then
                Me.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Float
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub frm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If Not m_trdValues Is Nothing Then
                ' Aborting raises ThreadAbortException in the worker. Its Finally still runs,
                ' which is why the worker uses BeginInvoke and a Try there.
                m_trdValues.Abort()
                m_trdValues = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' Raised after a popup changes the status of the server's own service, so the host can refresh
    ''' more than this list.
    ''' </summary>
    Public Event RefreshAllValues()

#End Region

End Class
