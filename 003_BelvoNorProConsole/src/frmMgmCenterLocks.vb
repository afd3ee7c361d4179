Imports System.Threading
Imports BelvoNor.Engine.Base

''' <summary>
''' Docked panel listing the locks for the server or database picked in the tree. Loads run on a
''' background thread and write to the controls through Invoke. A newer load supersedes an older one
''' through the load token.
''' </summary>
Public Class frmMgmCenterLocks
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' There is one sort direction for all columns, and every header click flips it, whichever
    ''' column was clicked.
    ''' </summary>
    Private m_enuSortOrder As ListViewSorter.SortOrderEnum = ListViewSorter.SortOrderEnum.ASC
    Private m_objSelectedItem As TreeSelection
    ''' <summary>
    ''' Stays True until Load finishes, so the SelectedIndex changes made while the constructor
    ''' fills the combos do not start a refresh.
    ''' </summary>
    Private m_bolLoading As Boolean = True

#Region "Asynchronous Loading of Values"

    ''' <summary>
    ''' Starts a new background load for the given selection. Each call makes a fresh token, so any
    ''' load still running stops at its next token check without touching the list. Errors while
    ''' starting are swallowed.
    ''' </summary>
    Public Sub RefreshValues(ByVal objSelectedItem As TreeSelection)
        SyncLock m_objRefreshValuesLock
            Try
                m_objSelectedItem = objSelectedItem
                ' The new token is set before the thread starts, and is handed to the thread as
                ' it starts.
                m_uidSync = Guid.NewGuid
                m_trdValues = New Thread(AddressOf LoadValuesAsync)
                ' Hides the spinner now; the new thread shows it again once it passes the
                ' selection type check.
                StopLoadingPic(picLoading)
                m_trdValues.Start(m_uidSync)
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' One thread reference and one token per instance of this panel, so a refresh in one
    ''' instance does not touch a load running in another.
    ''' </summary>
    Private m_trdValues As Thread
    Private m_uidSync As Guid

    ''' <summary>
    ''' This lock is per instance, like the token and thread it guards, so it serializes
    ''' RefreshValues within one panel.
    ''' </summary>
    Private m_objRefreshValuesLock As Object = New Object
    Private ReadOnly Property SelectedItem() As TreeSelection
        Get
            Return m_objSelectedItem
        End Get
    End Property

    ''' <summary>
    ''' Worker body. Each UI write is preceded by a token check, so only the latest load changes the
    ''' list, the titles or the spinner.
    ''' </summary>
    Private Sub LoadValuesAsync(ByVal objToken As Object)

        ' The token this load was started with; comparing against it is how the thread learns it
        ' has been superseded.
        Dim uidSync As Guid = CType(objToken, Guid)
        Dim objSelectedItem As TreeSelection = SelectedItem
        ' With no selection the method leaves before the Try, so the Finally that hides the
        ' spinner is skipped.
        If objSelectedItem Is Nothing Then Exit Sub

        Try
            Select Case objSelectedItem.SelectionType
                ' These selections leave the current list as it is; the Finally still hides the
                ' spinner.
                Case TreeSelection.TreeSelectionTypeEnum.Group, TreeSelection.TreeSelectionTypeEnum.Table, TreeSelection.TreeSelectionTypeEnum.SystemTable
                    Exit Sub
                Case TreeSelection.TreeSelectionTypeEnum.Database, TreeSelection.TreeSelectionTypeEnum.Server

                    If uidSync <> m_uidSync Then Exit Sub
                    Me.Invoke(New StartLoadingPicDelegate(AddressOf StartLoadingPic), lstLocks.Location, picLoading, True)

                    If uidSync <> m_uidSync Then Exit Sub
                    ' Cleared at the start so the old rows vanish while the query runs.
                    Me.Invoke(New ClearValuesDelegate(AddressOf ClearValues))

                    Dim lstItems As New Generic.List(Of ListViewItem)
                    Dim intCount As Integer = 0
                    Dim intObjects As Integer = 0

                    Dim colLocks As LockCollection = Nothing

                    ' A value of -1 in any of these four tells Locks not to apply that filter.
                    Dim intModeFilter As Integer = -1 '-1 is disabled     
                    Dim intTypeFilter As Integer = -1 '-1 is disabled     
                    Dim intWaitFilter As Integer = -1 '-1 is disabled
                    Dim intLimitFilter As Integer = -1 '-1 is disabled     

                    If Me.chkFilterLimit.Checked Then intLimitFilter = Convert.ToInt32(Me.numFilterLimit.Value)
                    Dim bolBlockingFilter As Boolean = Me.chkFilterBlocking.Checked
                    If Me.chkFilterWait.Checked Then intWaitFilter = Convert.ToInt32(Me.numFilterWait.Value)

                    If Me.chkFilterMode.Checked Then
                        ' TrimEnd tolerates trailing spaces in the item text. Names not listed
                        ' here fall to -1, which drops the mode filter. An empty selection makes
                        ' ToString throw, which ends the load with the list already cleared.
                        Select Case Me.cmbFilterMode.SelectedItem.ToString.TrimEnd
                            Case "BU" : intModeFilter = Lock.LockModeEnum.BU
                            Case "IS" : intModeFilter = Lock.LockModeEnum.IS
                            Case "IU" : intModeFilter = Lock.LockModeEnum.IU
                            Case "IX" : intModeFilter = Lock.LockModeEnum.IX
                            Case "RangeI_N" : intModeFilter = Lock.LockModeEnum.RangeI_N
                            Case "RangeI_S" : intModeFilter = Lock.LockModeEnum.RangeI_S
                            Case "RangeI_U" : intModeFilter = Lock.LockModeEnum.RangeI_U
                            Case "RangeI_X" : intModeFilter = Lock.LockModeEnum.RangeI_X
                            Case "RangeS_S" : intModeFilter = Lock.LockModeEnum.RangeS_S
                            Case "RangeS_U" : intModeFilter = Lock.LockModeEnum.RangeS_U
                            Case "RangeX_S" : intModeFilter = Lock.LockModeEnum.RangeX_S
                            Case "RangeX_U" : intModeFilter = Lock.LockModeEnum.RangeX_U
                            Case "RangeX_X" : intModeFilter = Lock.LockModeEnum.RangeX_X
                            Case "S" : intModeFilter = Lock.LockModeEnum.S
                            Case "Sch_M" : intModeFilter = Lock.LockModeEnum.Sch_M
                            Case "Sch_S" : intModeFilter = Lock.LockModeEnum.Sch_S
                            Case "SIU" : intModeFilter = Lock.LockModeEnum.SIU
                            Case "SIX" : intModeFilter = Lock.LockModeEnum.SIX
                            Case "U" : intModeFilter = Lock.LockModeEnum.U
                            Case "UIX" : intModeFilter = Lock.LockModeEnum.UIX
                            Case "X" : intModeFilter = Lock.LockModeEnum.X
                            Case Else : intModeFilter = -1 'Disabled
                        End Select
                    End If

                    If Me.chkFilterType.Checked Then
                        ' "NULL" and any other unlisted name fall to -1, so choosing one turns the
                        ' type filter off.
                        Select Case Me.cmbFilterType.SelectedItem.ToString.TrimEnd
                            Case "Application" : intTypeFilter = Lock.LockTypeEnum.Application
                            Case "Database" : intTypeFilter = Lock.LockTypeEnum.Database
                            Case "Extent" : intTypeFilter = Lock.LockTypeEnum.Extent
                            Case "File" : intTypeFilter = Lock.LockTypeEnum.File
                            Case "Index" : intTypeFilter = Lock.LockTypeEnum.Index
                            Case "Key" : intTypeFilter = Lock.LockTypeEnum.Key
                            Case "Page" : intTypeFilter = Lock.LockTypeEnum.Page
                            Case "RowID" : intTypeFilter = Lock.LockTypeEnum.RowID
                            Case "Table" : intTypeFilter = Lock.LockTypeEnum.Table
                            Case Else : intTypeFilter = -1 'Disabled
                        End Select
                    End If

                    ' Any failure here, including the thrown connection and selection errors, is
                    ' logged and reported, and the load ends with the list left cleared.
                    Try
                        If objSelectedItem.SelectionType = TreeSelection.TreeSelectionTypeEnum.Server Then
                            If CType(Servers(objSelectedItem.ServerName), SQLServerBASE).IsConnected Then
                                colLocks = CType(Servers(objSelectedItem.ServerName), SQLServerBASE).Locks(intModeFilter, intTypeFilter, bolBlockingFilter, intWaitFilter, intLimitFilter)
                            Else
                                Throw New Exception("Unable to establish connection to the server")
                            End If
                        ElseIf objSelectedItem.SelectionType = TreeSelection.TreeSelectionTypeEnum.Database Then
                            ' The database branch checks the server's connection, not the
                            ' database's.
                            If CType(Servers(objSelectedItem.ServerName), SQLServerBASE).IsConnected Then
                                colLocks = CType(Servers(objSelectedItem.ServerName).Databases(objSelectedItem.DatabaseName), DatabaseBASE).Locks(intModeFilter, intTypeFilter, bolBlockingFilter, intWaitFilter, intLimitFilter)
                            Else
                                Throw New Exception("Unable to establish connection to the server")
                            End If
                        Else
                            Throw New Exception("Invalid object selection")
                        End If

                        Dim objItem As ListViewItem = Nothing
                        For Each objLock As Lock In colLocks
                            objItem = New ListViewItem
                            ' intCount counts every row and intObjects counts rows that name a
                            ' blocking process; together they feed the group title.
                            intCount += 1

                            If objLock.BlockingProcessId > 0 Then
                                objItem.BackColor = Color.MistyRose
                                intObjects += 1
                            End If
                            ' The item's own Text stays empty for the zero-width status column.
                            ' Subitems must follow the Columns collection order set in the
                            ' designer, not the display order, so a new column needs its subitem
                            ' at the same position.
                            objItem.SubItems.Add(objLock.DatabaseName)
                            objItem.SubItems.Add(objLock.ObjectName)
                            objItem.SubItems.Add(objLock.IndexName)
                            objItem.SubItems.Add(objLock.LockType.ToString)
                            objItem.SubItems.Add(objLock.LockMode.ToString)
                            objItem.SubItems.Add(objLock.LockStatus.ToString)
                            objItem.SubItems.Add(objLock.LockOwnerType.ToString)
                            objItem.SubItems.Add(objLock.SPID.ToString)
                            objItem.SubItems.Add(objLock.BlockingProcessId.ToString)
                            objItem.SubItems.Add(objLock.WaitTime.ToString)
                            objItem.SubItems.Add(objLock.HostName)
                            objItem.SubItems.Add(objLock.ProgramName)
                            objItem.SubItems.Add(objLock.LoginName)
                            objItem.SubItems.Add(objLock.LastCommand.ToString)
                            objItem.SubItems.Add(objLock.BlockingLastCommand.ToString)
                            ' CR LF puts the description on a line of its own in the tooltip.
                            objItem.ToolTipText = "Lock type: " & Chr(13) & Chr(10) & EnumDescription(objLock.LockMode)

                            lstItems.Add(objItem)
                        Next
                    Catch ex As Exception
                        ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
                        If uidSync = m_uidSync AndAlso Not TypeOf ex Is ThreadAbortException Then MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                        Exit Sub
                    End Try

                    If uidSync <> m_uidSync Then Exit Sub
                    ' Cleared again just before adding, so the list holds only this load's rows.
                    Me.Invoke(New ClearValuesDelegate(AddressOf ClearValues))

                    If uidSync <> m_uidSync Then Exit Sub
                    Me.Invoke(New AddListItemsDelegate(AddressOf AddListItems), lstLocks, lstItems)

                    If uidSync <> m_uidSync Then Exit Sub
                    Me.Invoke(New UpdateGroupTitleDelegate(AddressOf UpdateGroupTitle), intCount, intObjects)

                    If uidSync <> m_uidSync Then Exit Sub
                    Me.Invoke(New FixColumnsWidthDelegate(AddressOf FixColumnsWidth))

                    If uidSync <> m_uidSync Then Exit Sub
                    Me.Invoke(New UpdateFilterDescriptionDelegate(AddressOf UpdateFilterDescription))

            End Select
        Catch ex As Exception
        Finally
            ' Only the current load hides the spinner, so a superseded load cannot hide the
            ' spinner of the load that replaced it.
            ' The form may have been closed while it loaded; its handle is gone then.
            ' BeginInvoke: the Abort in FormClosed can hold the UI thread until this Finally ends.
            Try
                If uidSync = m_uidSync Then Me.BeginInvoke(New StopLoadingPicDelegate(AddressOf StopLoadingPic), picLoading)
            Catch ex As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Resizes columns after a load. It reads the current selection, which may be newer than the
    ''' load that invoked it.
    ''' </summary>
    Private Sub FixColumnsWidth()
        Try

            ' The database column is auto-sized for a server selection and hidden at width 0 for a
            ' database selection. Other selection types keep its width.
            Select Case SelectedItem.SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Server : lstLocks.Columns(lstLocks.Columns.IndexOfKey("clmDatabaseName")).Width = -2
                Case TreeSelection.TreeSelectionTypeEnum.Database : lstLocks.Columns(lstLocks.Columns.IndexOfKey("clmDatabaseName")).Width = 0
            End Select

            ' -2 is the ListView auto-size value that takes the header text into account. Columns
            ' are found by Name, so renaming a column in the designer silently drops it from
            ' resizing. The status column is never resized and stays at width 0.
            If lstLocks.Columns.IndexOfKey("clmObjectName") <> -1 Then lstLocks.Columns(lstLocks.Columns.IndexOfKey("clmObjectName")).Width = -2
            If lstLocks.Columns.IndexOfKey("clmIndexName") <> -1 Then lstLocks.Columns(lstLocks.Columns.IndexOfKey("clmIndexName")).Width = -2
            If lstLocks.Columns.IndexOfKey("clmLockType") <> -1 Then lstLocks.Columns(lstLocks.Columns.IndexOfKey("clmLockType")).Width = -2
            If lstLocks.Columns.IndexOfKey("clmLockMode") <> -1 Then lstLocks.Columns(lstLocks.Columns.IndexOfKey("clmLockMode")).Width = -2
            If lstLocks.Columns.IndexOfKey("clmLockStatus") <> -1 Then lstLocks.Columns(lstLocks.Columns.IndexOfKey("clmLockStatus")).Width = -2
            If lstLocks.Columns.IndexOfKey("clmLockOwnerType") <> -1 Then lstLocks.Columns(lstLocks.Columns.IndexOfKey("clmLockOwnerType")).Width = -2
            If lstLocks.Columns.IndexOfKey("clmLockSpid") <> -1 Then lstLocks.Columns(lstLocks.Columns.IndexOfKey("clmLockSpid")).Width = -2
            If lstLocks.Columns.IndexOfKey("clmBlockingProcessId") <> -1 Then lstLocks.Columns(lstLocks.Columns.IndexOfKey("clmBlockingProcessId")).Width = -2
            If lstLocks.Columns.IndexOfKey("clmWaitTime") <> -1 Then lstLocks.Columns(lstLocks.Columns.IndexOfKey("clmWaitTime")).Width = -2
            If lstLocks.Columns.IndexOfKey("clmHostName") <> -1 Then lstLocks.Columns(lstLocks.Columns.IndexOfKey("clmHostName")).Width = -2
            If lstLocks.Columns.IndexOfKey("clmProgramName") <> -1 Then lstLocks.Columns(lstLocks.Columns.IndexOfKey("clmProgramName")).Width = -2
            If lstLocks.Columns.IndexOfKey("clmLoginName") <> -1 Then lstLocks.Columns(lstLocks.Columns.IndexOfKey("clmLoginName")).Width = -2
            If lstLocks.Columns.IndexOfKey("clmLastCommand") <> -1 Then lstLocks.Columns(lstLocks.Columns.IndexOfKey("clmLastCommand")).Width = -2
            If lstLocks.Columns.IndexOfKey("clmBlockingLastCommand") <> -1 Then lstLocks.Columns(lstLocks.Columns.IndexOfKey("clmBlockingLastCommand")).Width = -2

        Catch ex As Exception
        End Try     
    End Sub

    ''' <summary>
    ''' Resets the title and filter text and empties the list; the worker calls it through Invoke.
    ''' </summary>
    Public Sub ClearValues()
        Try
            UpdateGroupTitle(0, 0)
            UpdateFilterDescription()

            If lstLocks.Items.Count > 0 Then lstLocks.Items.Clear()

            ' Refreshed after the clear, since the filter text includes the displayed item count.
            UpdateFilterDescription()
        Catch ex As Exception
        End Try
    End Sub

    Public Delegate Sub ClearValuesDelegate()
    Private Delegate Sub FixColumnsWidthDelegate()
    Private Delegate Sub UpdateFilterDescriptionDelegate()

    Private Delegate Sub UpdateGroupTitleDelegate(ByVal intLocking As Integer, ByVal intBlocking As Integer)

#End Region

    ''' <summary>
    ''' Column order is persisted only when the form closes.
    ''' </summary>
    Private Sub frm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            SaveListViewColumnOrder()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub lstLocks_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstLocks.ColumnClick
        Try
            If m_enuSortOrder = ListViewSorter.SortOrderEnum.ASC Then
                m_enuSortOrder = ListViewSorter.SortOrderEnum.DESC
            Else
                m_enuSortOrder = ListViewSorter.SortOrderEnum.ASC
            End If
            ' Assigning a new sorter makes the ListView sort at once. Because the direction has
            ' already flipped, the first click on a different column sorts opposite to the
            ' previous one.
            Me.lstLocks.ListViewItemSorter = New ListViewSorter(e.Column, m_enuSortOrder)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Replace the designer's items with the enum names, which the Select Case statements in
        ' LoadValuesAsync match on. Setting SelectedIndex here does not refresh, because
        ' m_bolLoading is still True.
        LoadFilterModeList()
        LoadFilterTypeList()

        ' Start with the filter group collapsed to its 16 pixel title strip.
        grpFilter.AutoSize = False
        grpFilter.Height = 16
        ' Needs the columns created by InitializeComponent.
        LoadListViewColumnOrder()

        UpdateFilterDescription()

        AddHandler ctxKillProcess.Click, AddressOf ctxKillProcess_Click
        AddHandler ctxKillBlockingProcess.Click, AddressOf ctxKillBlockingProcess_Click
    End Sub

    ''' <summary>
    ''' Wired with AddHandler in the constructor: kills the sessions that own the selected locks.
    ''' </summary>
    Private Sub ctxKillProcess_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            KillSelectedProcesses(clmLockSpid.Index, "process")
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Wired with AddHandler in the constructor: kills the sessions that block the selected locks.
    ''' </summary>
    Private Sub ctxKillBlockingProcess_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            KillSelectedProcesses(clmBlockingProcessId.Index, "blocking process")
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Reads a session id from the given column of each selected row (0 means none, and each id
    ''' is killed once), asks for confirmation, kills them on the selected server and reloads.
    ''' </summary>
    Private Sub KillSelectedProcesses(ByVal intColumn As Integer, ByVal strWhat As String)
        If lstLocks.SelectedItems.Count = 0 Then Throw New Exception("Please select at least one lock")
        Dim lstSpids As New List(Of Integer)
        For Each objItem As ListViewItem In lstLocks.SelectedItems
            Dim intSpid As Integer = CInt(objItem.SubItems(intColumn).Text)
            If intSpid > 0 AndAlso Not lstSpids.Contains(intSpid) Then lstSpids.Add(intSpid)
        Next
        If lstSpids.Count = 0 Then Throw New Exception("The selected locks have no " & strWhat)
        If MsgBox("Are you sure you wish to KILL " & strWhat & " " & String.Join(", ", lstSpids) & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        For Each intSpid As Integer In lstSpids
            Servers(SelectedItem.ServerName).KillProcess(intSpid)
        Next
        RefreshValues(SelectedItem)
    End Sub

#Region "Filter Functions"

    Private Sub LoadFilterTypeList()
        Try
            cmbFilterType.Items.Clear()

            ' This order differs from the designer list. The type filter maps by name, so the
            ' order only affects display.
            cmbFilterType.Items.Add(Lock.LockTypeEnum.Application.ToString)
            cmbFilterType.Items.Add(Lock.LockTypeEnum.Database.ToString)
            cmbFilterType.Items.Add(Lock.LockTypeEnum.Extent.ToString)
            cmbFilterType.Items.Add(Lock.LockTypeEnum.File.ToString)
            cmbFilterType.Items.Add(Lock.LockTypeEnum.Index.ToString)
            cmbFilterType.Items.Add(Lock.LockTypeEnum.Key.ToString)
            cmbFilterType.Items.Add(Lock.LockTypeEnum.Page.ToString)
            cmbFilterType.Items.Add(Lock.LockTypeEnum.RowID.ToString)
            cmbFilterType.Items.Add(Lock.LockTypeEnum.Table.ToString)

            cmbFilterType.SelectedIndex = 0
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub LoadFilterModeList()
        Try
            cmbFilterMode.Items.Clear()

            cmbFilterMode.Items.Add(Lock.LockModeEnum.Sch_S.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.Sch_M.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.S.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.U.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.X.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.[IS].ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.IU.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.IX.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.SIU.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.SIX.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.UIX.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.BU.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.RangeS_S.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.RangeS_U.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.RangeI_N.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.RangeI_S.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.RangeI_U.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.RangeI_X.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.RangeX_S.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.RangeX_U.ToString)
            cmbFilterMode.Items.Add(Lock.LockModeEnum.RangeX_X.ToString)

            cmbFilterMode.SelectedIndex = 0
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Setting one DisplayIndex shifts the others, so the saved values must be a permutation of 0
    ''' to 15 for the final order to match. An out-of-range value throws, is logged, and leaves the
    ''' later columns where they were.
    ''' </summary>
    Private Sub LoadListViewColumnOrder()
        Try

            clmStatus.DisplayIndex = My.Settings.LockListViewOrderStatus
            clmDatabaseName.DisplayIndex = My.Settings.LockListViewOrderDatabaseName
            clmObjectName.DisplayIndex = My.Settings.LockListViewOrderObjectName
            clmIndexName.DisplayIndex = My.Settings.LockListViewOrderIndexName
            clmLockType.DisplayIndex = My.Settings.LockListViewOrderLockType
            clmLockMode.DisplayIndex = My.Settings.LockListViewOrderLockMode
            clmLockStatus.DisplayIndex = My.Settings.LockListViewOrderLockStatus
            clmLockOwnerType.DisplayIndex = My.Settings.LockListViewOrderLockOwnerType
            clmLockSpid.DisplayIndex = My.Settings.LockListViewOrderLockSpid
            clmBlockingProcessId.DisplayIndex = My.Settings.LockListViewOrderBlockingProcessId
            clmWaitTime.DisplayIndex = My.Settings.LockListViewOrderWaitTime
            clmHostName.DisplayIndex = My.Settings.LockListViewOrderHostName
            clmProgramName.DisplayIndex = My.Settings.LockListViewOrderProgramName
            clmLoginName.DisplayIndex = My.Settings.LockListViewOrderLoginName
            clmLastCommand.DisplayIndex = My.Settings.LockListViewOrderLastCommand
            clmBlockingLastCommand.DisplayIndex = My.Settings.LockListViewOrderBlockingLastCommand

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub SaveListViewColumnOrder()
        Try

            My.Settings.LockListViewOrderStatus = clmStatus.DisplayIndex
            My.Settings.LockListViewOrderDatabaseName = clmDatabaseName.DisplayIndex
            My.Settings.LockListViewOrderObjectName = clmObjectName.DisplayIndex
            My.Settings.LockListViewOrderIndexName = clmIndexName.DisplayIndex
            My.Settings.LockListViewOrderLockType = clmLockType.DisplayIndex
            My.Settings.LockListViewOrderLockMode = clmLockMode.DisplayIndex
            My.Settings.LockListViewOrderLockStatus = clmLockStatus.DisplayIndex
            My.Settings.LockListViewOrderLockOwnerType = clmLockOwnerType.DisplayIndex
            My.Settings.LockListViewOrderLockSpid = clmLockSpid.DisplayIndex
            My.Settings.LockListViewOrderBlockingProcessId = clmBlockingProcessId.DisplayIndex
            My.Settings.LockListViewOrderWaitTime = clmWaitTime.DisplayIndex
            My.Settings.LockListViewOrderHostName = clmHostName.DisplayIndex
            My.Settings.LockListViewOrderProgramName = clmProgramName.DisplayIndex
            My.Settings.LockListViewOrderLoginName = clmLoginName.DisplayIndex
            My.Settings.LockListViewOrderLastCommand = clmLastCommand.DisplayIndex
            My.Settings.LockListViewOrderBlockingLastCommand = clmBlockingLastCommand.DisplayIndex

            ' Writes the user settings so the order survives into the next session.
            My.Settings.Save()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Focus moves to the server tree first. A panel that may only float is then allowed to dock at
    ''' the bottom.
    ''' </summary>
    Public Sub PrepareCloseForm()
        Try
            GlobalTreeServer.Focus()
            ' This is an exact comparison, so only a panel whose sole allowed area is Float is
            ' changed.
            If DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.Float Then
                DockHandler.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.DockBottom
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub grpFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpFilter.Click
        Try
            ' AutoSize True expands the group to fit the filter panels; False collapses it back to
            ' the 16 pixel title. The arrow in the description shows which way the next click
            ' toggles.
            If grpFilter.AutoSize = True Then
                grpFilter.AutoSize = False
                grpFilter.Height = 16
            Else
                grpFilter.AutoSize = True
            End If

            UpdateFilterDescription()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub frmMgmCenterLocks_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Held True across the first description update, then cleared so that filter changes
            ' from here on trigger a refresh.
            m_bolLoading = True
            UpdateFilterDescription()
            m_bolLoading = False
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the filter group title. Example: with Type Table and Limit 100 checked, 5 rows shown
    ''' and the group collapsed, the text is "[FILTER: Type 'Table', Limit 100 items] Displaying 5
    ''' items &gt;&gt;&gt;".
    ''' </summary>
    Private Sub UpdateFilterDescription()

        Dim strFilter As String = ""

        Try
            If chkFilterType.Checked = True Then strFilter += "Type '" & cmbFilterType.SelectedItem.ToString & "'"

            If chkFilterLimit.Checked = True Then
                If strFilter <> "" Then strFilter += ", "
                strFilter += "Limit " & numFilterLimit.Value.ToString & " items"
            End If

            If chkFilterBlocking.Checked = True Then
                If strFilter <> "" Then strFilter += ", "
                strFilter += "Only with blocking"
            End If

            If chkFilterWait.Checked = True Then
                If strFilter <> "" Then strFilter += ", "
                strFilter += "Waiting over " & numFilterWait.Value.ToString & "' sec"
            End If

            If chkFilterMode.Checked = True Then
                If strFilter <> "" Then strFilter += ", "
                strFilter += "Mode '" & cmbFilterMode.SelectedItem.ToString & "'"
            End If

            If strFilter = "" Then
                strFilter = "FILTER: NONE"
            Else
                strFilter = "FILTER: " & strFilter
            End If
        Catch ex As Exception
            ' A failure, such as a combo with nothing selected, shows as no filter.
            strFilter = "FILTER: NONE"
        End Try

        Try
            If grpFilter.AutoSize = True Then
                grpFilter.Text = "[" & strFilter & "] Displaying " & lstLocks.Items.Count.ToString & " items <<<"
            Else
                grpFilter.Text = "[" & strFilter & "] Displaying " & lstLocks.Items.Count.ToString & " items >>>"
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Example: 5 and 2 give "Locks [LOCKS: 5, BLOCKED: 2]"; 0 and 0 give "Locks".
    ''' </summary>
    Private Sub UpdateGroupTitle(ByVal intLocking As Integer, ByVal intBlocking As Integer)
        Try
            Dim strTitle As String = ""
            If intLocking > 0 Then strTitle += "LOCKS: " & intLocking.ToString
            If intBlocking > 0 Then
                If strTitle <> "" Then strTitle += ", "
                strTitle += "BLOCKED: " & intBlocking.ToString
            End If
            If strTitle <> "" Then strTitle = " [" & strTitle & "]"
            grpLocks.Text = "Locks" & strTitle
        Catch ex As Exception
            Try : grpLocks.Text = "Locks" : Catch exx As Exception : End Try
        End Try
    End Sub

    ''' <summary>
    ''' Handles both the check box and the combo, so changing the selected type also reloads. The
    ''' description updates at once, but its item count stays the old one until the load finishes
    ''' and updates it again.
    ''' </summary>
    Private Sub chkFilterType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFilterType.CheckedChanged, cmbFilterType.SelectedIndexChanged
        Try
            cmbFilterType.Enabled = chkFilterType.Checked
            If m_bolLoading = False Then RefreshValues(SelectedItem)
            UpdateFilterDescription()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub chkFilterBlocking_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFilterBlocking.CheckedChanged
        Try
            If m_bolLoading = False Then RefreshValues(SelectedItem)
            UpdateFilterDescription()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' numFilterWait has Minimum 1, so the wait filter never asks for 0 seconds. While the box is
    ''' unchecked the value is ignored.
    ''' </summary>
    Private Sub chkFilterWait_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFilterWait.CheckedChanged, numFilterWait.ValueChanged
        Try
            numFilterWait.Enabled = chkFilterWait.Checked
            lblFilterWaitSeconds.Enabled = chkFilterWait.Checked
            If m_bolLoading = False Then RefreshValues(SelectedItem)
            UpdateFilterDescription()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub chkFilterMode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFilterMode.CheckedChanged, cmbFilterMode.SelectedIndexChanged
        Try
            cmbFilterMode.Enabled = chkFilterMode.Checked
            If m_bolLoading = False Then RefreshValues(SelectedItem)
            UpdateFilterDescription()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' numFilterLimit accepts 0. With the box checked, 0 is passed to Locks as the limit rather
    ''' than -1.
    ''' </summary>
    Private Sub chkFilterLimit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFilterLimit.CheckedChanged, numFilterLimit.ValueChanged
        Try
            numFilterLimit.Enabled = chkFilterLimit.Checked
            lblFilterLimitSuffix.Enabled = chkFilterLimit.Checked
            If m_bolLoading = False Then RefreshValues(SelectedItem)
            UpdateFilterDescription()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub lblPanelFloat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPanelFloat.Click
        Try
            If Me.DockState <> WeifenLuo.WinFormsUI.Docking.DockState.Float Then Me.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Float
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub frm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Only the thread from the latest RefreshValues is referenced here; earlier threads
            ' end on their own at the token check.
            If m_trdValues IsNot Nothing Then
                m_trdValues.Abort()
                m_trdValues = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
