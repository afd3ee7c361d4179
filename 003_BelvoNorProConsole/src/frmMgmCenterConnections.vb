' Lists the active connections of the server or database selected in a tree, loads them on a
' background thread, and lets the user kill one, several or all of them. RefreshValues stores the
' selection and a new Guid token, then starts LoadValuesAsync. The loader copies the token when it
' starts and compares it with the current one before each step it marshals to the UI with Invoke,
' so a load replaced by a newer RefreshValues stops touching the controls. Rows are built off the
' UI thread, then ClearValues, AddListItems and FixColumnsWidth run on the UI thread in that
' order. Both kill actions call RefreshValues again, and FormClosed aborts the loader thread that
' was started last.
Imports WeifenLuo.WinFormsUI.Docking

Partial Public Class frmMgmCenterConnections
    Inherits DockContent

    Public Delegate Sub ClearValuesDelegate()
    Private Delegate Sub FixColumnsWidthDelegate()

    ''' <summary>
    ''' Shared by every column and flipped on each header click, so the first click on any column
    ''' sorts DESC because the value starts at ASC.
    ''' </summary>
    Private m_enuSortOrder As EnterpriseModule.ListViewSorter.SortOrderEnum = ListViewSorter.SortOrderEnum.ASC
    ''' <summary>
    ''' The selection last passed to RefreshValues, read by the loader thread and by the kill and
    ''' double-click handlers to find the server and database.
    ''' </summary>
    Private m_objSelectedItem As TreeSelection
    ''' <summary>
    ''' Per instance, so each instance of this form holds its own last-started loader thread and
    ''' its own load token.
    ''' </summary>
    Private m_trdValues As System.Threading.Thread
    ''' <summary>
    ''' Token of the latest RefreshValues call; a loader whose copy differs has been replaced and
    ''' exits at its next check.
    ''' </summary>
    Private m_uidSync As Guid
    ''' <summary>
    ''' Serialises RefreshValues so the selection, token and thread fields are replaced together by
    ''' one caller at a time.
    ''' </summary>
    Private m_objRefreshValuesLock As Object = New Object()
    Public Sub New()
        Me.InitializeComponent()
        AddHandler Me.ctxKillConnection.Click, AddressOf Me.ctxKillConnection_Click
    End Sub

#Region "Properties"

    Private ReadOnly Property SelectedItem() As TreeSelection
        Get
            Return Me.m_objSelectedItem
        End Get
    End Property

#End Region

#Region "Load data"

    ''' <summary>
    ''' Returns as soon as the thread starts, and the rows arrive later through Invoke. Any
    ''' exception raised while starting the thread is swallowed, so the list keeps its old contents.
    ''' </summary>
    Public Sub RefreshValues(ByVal objSelectedItem As TreeSelection)
        SyncLock (Me.m_objRefreshValuesLock)
            Try
                Me.m_objSelectedItem = objSelectedItem

                ' A new token on every call makes any loader that is still running stale,
                ' including one started for the same selection.
                Dim uidSync As Guid = Guid.NewGuid
                m_uidSync = uidSync
                m_trdValues = New System.Threading.Thread(AddressOf Me.LoadValuesAsync)
                ' The picture is hidden before the new loader starts and is shown again only once
                ' the loader passes the selection-type filter, so Group, Table and SystemTable
                ' selections leave it hidden.
                StopLoadingPic(Me.picLoading)
                m_trdValues.Start()
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

    Private Sub LoadValuesAsync()
        ' The token and the selection are copied once, so this run keeps working on the selection
        ' it started with even if RefreshValues replaces the fields.
        Dim uidSync As Guid = m_uidSync
        Dim objSelectedItem As TreeSelection = Me.SelectedItem
        If objSelectedItem Is Nothing Then Exit Sub

        Try
            Select Case objSelectedItem.SelectionType
                ' These selections have no connection list, and the method exits without clearing,
                ' so the list keeps the previous rows. The Finally block still runs and hides the
                ' picture if this load is current.
                Case TreeSelection.TreeSelectionTypeEnum.Group, TreeSelection.TreeSelectionTypeEnum.Table, TreeSelection.TreeSelectionTypeEnum.SystemTable
                    Exit Sub
                Case Else
                    If uidSync <> m_uidSync Then Exit Sub
                    ' Invoke blocks this thread until the UI thread has run the call, so each
                    ' check-then-Invoke pair runs in order.
                    Me.Invoke(New EnterpriseModule.StartLoadingPicDelegate(AddressOf EnterpriseModule.StartLoadingPic), Me.lstConnections.Location, Me.picLoading, True)

                    If uidSync <> m_uidSync Then Exit Sub
                    ' Clears the old rows and count before the possibly slow fetch, so stale data
                    ' is not shown meanwhile.
                    Me.Invoke(New ClearValuesDelegate(AddressOf Me.ClearValues))

                    Dim items As New List(Of ListViewItem)
                    Dim userConnCollection As BelvoNor.Engine.Base.ConnectionCollection = Nothing
                    ' Errors raised here are swallowed, such as a server that is not connected, an
                    ' invalid selection or a failure during enumeration. Whatever rows were
                    ' collected, possibly none, are still shown.
                    Try
                        Select Case objSelectedItem.SelectionType
                            Case TreeSelection.TreeSelectionTypeEnum.Server
                                If EnterpriseModule.Servers.Item(objSelectedItem.ServerName).IsConnected = False Then Throw New Exception("Unable to establish connection to the server")
                                userConnCollection = EnterpriseModule.Servers.Item(objSelectedItem.ServerName).Connections

                            Case TreeSelection.TreeSelectionTypeEnum.Database
                                If EnterpriseModule.Servers.Item(objSelectedItem.ServerName).IsConnected = False Then Throw New Exception("Unable to establish connection to the server")
                                userConnCollection = EnterpriseModule.Servers.Item(objSelectedItem.ServerName).Databases(objSelectedItem.DatabaseName).Connections

                            Case Else
                                Throw New Exception("Invalid object selection")
                        End Select
                        ' The count is shown early, before the rows are built; FixColumnsWidth
                        ' later overwrites it with the number of rows actually in the list.
                        Me.Invoke(New MethodInvoker(Sub() Me.lblConnections.Text = userConnCollection.Count))
                        Dim userConn As BelvoNor.Engine.Base.Connection
                        Dim lsItem As ListViewItem = Nothing
                        For Each userConn In userConnCollection
                            ' The item's own text stays empty and the values are added after it,
                            ' so SPID lands at SubItems(1), host at 2 and login at 3. These are
                            ' the indexes the kill and double-click handlers read.
                            lsItem = New ListViewItem
                            lsItem.SubItems.Add(Trim(userConn.SPID.ToString))
                            lsItem.SubItems.Add(Trim(userConn.HostName.ToString))
                            lsItem.SubItems.Add(Trim(userConn.Loginame.ToString))
                            lsItem.SubItems.Add(Trim(userConn.Status.ToString))
                            lsItem.SubItems.Add(Trim(userConn.LastCommand.ToString))

                            items.Add(lsItem)
                        Next
                    Catch ex As Exception
                    End Try

                    ' The list is cleared again right before the add, so the new rows go into an
                    ' empty list.
                    If uidSync <> m_uidSync Then Exit Sub
                    Me.Invoke(New ClearValuesDelegate(AddressOf Me.ClearValues))
                    If uidSync <> m_uidSync Then Exit Sub
                    Me.Invoke(New EnterpriseModule.AddListItemsDelegate(AddressOf EnterpriseModule.AddListItems), Me.lstConnections, items)
                    If uidSync <> m_uidSync Then Exit Sub
                    Me.Invoke(New FixColumnsWidthDelegate(AddressOf Me.FixColumnsWidth))

            End Select
        Catch ex As Exception
        Finally
            ' Only the current load hides the picture. A superseded load leaves it to the newer
            ' one.
            ' The window may have been closed while it loaded; its handle is gone then.
            ' BeginInvoke: the Abort in FormClosed can hold the UI thread until this Finally ends.
            Try
                If uidSync = m_uidSync Then Me.BeginInvoke(New EnterpriseModule.StopLoadingPicDelegate(AddressOf EnterpriseModule.StopLoadingPic), Me.picLoading)
            Catch objException As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the rows are added. It sets the count label, the kill-all link
    ''' and the width of clmLastCommand, and it skips the column if no column has that key.
    ''' </summary>
    Private Sub FixColumnsWidth()
        Try
            Me.lblConnections.Text = Me.lstConnections.Items.Count.ToString

            ' frmActionDbKillAllConn acts on database selections only.
            Me.lnkKillAll.Enabled = (Me.lstConnections.Items.Count > 0) AndAlso Me.SelectedItem.SelectionType = TreeSelection.TreeSelectionTypeEnum.Database

            ' In WinForms, a width of -2 sizes the column to its header, used when the list is
            ' empty, and -1 sizes it to its longest item.
            If Me.lstConnections.Items.Count = 0 Then
                If Me.lstConnections.Columns.IndexOfKey("clmLastCommand") <> -1 Then
                    Me.lstConnections.Columns(Me.lstConnections.Columns.IndexOfKey("clmLastCommand")).Width = -2
                End If
            Else
                If Me.lstConnections.Columns.IndexOfKey("clmLastCommand") <> -1 Then
                    Me.lstConnections.Columns(Me.lstConnections.Columns.IndexOfKey("clmLastCommand")).Width = -1
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' "???" marks the count as unknown while a load runs, and kill-all stays disabled until
    ''' FixColumnsWidth enables it again.
    ''' </summary>
    Public Sub ClearValues()
        Try
            Me.lblConnections.Text = "???"

            If Me.lstConnections.Items.Count > 0 Then Me.lstConnections.Items.Clear()

            Me.lnkKillAll.Enabled = False

        Catch ex As Exception
        End Try
    End Sub

    Private Sub lnkKillAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkKillAll.Click
        Try
            Dim dlResult As DialogResult = MsgBox("Are you sure you wish to KILL all currently active connections?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If dlResult = Windows.Forms.DialogResult.Yes Then
                ' The current selection is passed in a new collection to frmActionDbKillAllConn,
                ' shown modally. The list is reloaded after the dialog closes, whatever the dialog
                ' did.
                Dim frmKillConn As New frmActionDbKillAllConn(New TreeSelectionCollection(Me.SelectedItem))
                frmKillConn.ShowDialog(Me)

                Me.RefreshValues(Me.SelectedItem)
            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Wired with AddHandler in the constructor. Kills the selected connections by their SPID
    ''' (SubItems(1)) after confirmation, then reloads the list.
    ''' </summary>
    Private Sub ctxKillConnection_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' An empty selection is raised as an exception, so its message goes through
            ' ActivityLogger like any other error.
            If Me.lstConnections.SelectedItems.Count = 0 Then Throw New Exception("Please select at least one connection to kill")
            Dim dlResult As DialogResult = MsgBox("Are you sure you wish to KILL the " & Me.lstConnections.SelectedItems.Count.ToString & " selected connection(s)?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If dlResult = Windows.Forms.DialogResult.Yes Then
                For Each objItem As ListViewItem In Me.lstConnections.SelectedItems
                    ' Kills run one at a time in selection order. A SPID text that CInt cannot
                    ' parse, or a failed kill, ends the loop and skips the reload.
                    EnterpriseModule.Servers.Item(Me.SelectedItem.ServerName).KillProcess(CInt(objItem.SubItems(1).Text))
                Next
                Me.RefreshValues(Me.SelectedItem)
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

    Private Sub lstConnections_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstConnections.ColumnClick
        Try
            If Me.m_enuSortOrder = ListViewSorter.SortOrderEnum.ASC Then
                Me.m_enuSortOrder = ListViewSorter.SortOrderEnum.DESC
            Else
                Me.m_enuSortOrder = ListViewSorter.SortOrderEnum.ASC
            End If

            ' Assigning a new sorter makes the ListView sort at once; e.Column is the same index
            ' as SubItems, so column 1 sorts on the SPID values.
            Me.lstConnections.ListViewItemSorter = New ListViewSorter(e.Column, Me.m_enuSortOrder)

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub lstConnections_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstConnections.DoubleClick
        Try
            ' Details open only for exactly one selected row, and its SPID, host and login are
            ' read from the loader's SubItems layout.
            If Me.lstConnections.SelectedItems.Count = 1 Then
                Dim intSPID As Integer = CInt(Me.lstConnections.SelectedItems(0).SubItems(1).Text)
                Dim strHostName As String = Me.lstConnections.SelectedItems(0).SubItems(2).Text
                Dim strLoginName As String = Me.lstConnections.SelectedItems(0).SubItems(3).Text

                Dim frmUserCmd As New frmUserLastCommand(EnterpriseModule.Servers.Item(Me.SelectedItem.ServerName), intSPID)
                frmUserCmd.lblHost.Text = strHostName
                frmUserCmd.lblUserName.Text = strLoginName
                frmUserCmd.ShowDialog(Me)
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Executes the required actions before the form is closed.
    ''' </summary>
    Public Sub PrepareCloseForm()
        Try
            ' Focus goes back to the server tree. A panel whose DockAreas equal Float is limited
            ' to docking at the bottom.
            EnterpriseModule.GlobalTreeServer.Focus()
            If Me.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.Float Then
                Me.DockHandler.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.DockBottom
            End If

        Catch ex As Exception
        End Try
    End Sub
    Private Sub lblPanelFloat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPanelFloat.Click
        Try
            ' Only the dock state is changed here, and an error is shown to the user instead of
            ' being logged.
            If Me.DockState <> WeifenLuo.WinFormsUI.Docking.DockState.Float Then
                Me.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Float
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub frm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Only the loader started last is aborted. Loaders replaced earlier are not held here
            ' and exit at their own token checks.
            If Not (m_trdValues Is Nothing) Then
                m_trdValues.Abort()
                m_trdValues = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
