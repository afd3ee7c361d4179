Public Class usrMcIndexOptim

#Region " Private properties "

    ''' <summary>
    ''' Starts as True so that the events raised inside InitializeComponent do not start a load.
    ''' </summary>
    Private m_bolLoading As Boolean = True
    Private m_objSelectedItem As TreeSelection
    Private m_enuSortOrder As ListViewSorter.SortOrderEnum = ListViewSorter.SortOrderEnum.ASC
    Private m_trdValues As System.Threading.Thread
    ''' <summary>
    ''' One token for this instance of the control. Each refresh replaces it, and a worker that
    ''' sees a different value stops before it touches the UI again.
    ''' </summary>
    Private m_uidSync As Guid
    Private m_objRefreshValuesLock As New Object

    Public Delegate Sub ClearValuesDelegate()
    Private Delegate Sub UpdateFilterDescriptionDelegate()
    Private Delegate Sub FixColumnsWidthDelegate()

#End Region

#Region " Providers "

    Private Property SelectedItem() As TreeSelection
        Get
            Return m_objSelectedItem
        End Get
        Set(ByVal value As TreeSelection)
            m_objSelectedItem = value
        End Set
    End Property

#End Region

#Region " Public Methods "

    Sub RefreshValues(ByVal objSelectedItem As TreeSelection)

        Try

            SyncLock m_objRefreshValuesLock

                ' Stored before the thread starts because the worker reads the selection when it
                ' begins, not through a parameter.
                Me.SelectedItem = objSelectedItem

                ' Set before the thread starts so that the new worker captures this token as its
                ' own.
                m_uidSync = Guid.NewGuid()

                m_trdValues = New System.Threading.Thread(AddressOf LoadValuesAsync)
                StopLoadingPic(picLoading)
                m_trdValues.Start()

            End SyncLock

        Catch ex As System.Exception
        End Try

    End Sub

    Private Sub LoadValuesAsync()

        ' Captured first. Every later comparison with the field tells whether a newer
        ' refresh has replaced this worker.
        Dim uidSync As Guid = m_uidSync
        Dim objSelectedItem As TreeSelection = Me.SelectedItem

        If objSelectedItem Is Nothing Then
            Exit Sub
        End If

        Try
            Select Case objSelectedItem.SelectionType
                ' Table selections leave the list as it was. The Finally block still stops the
                ' loading picture when this worker is the latest.
                Case TreeSelection.TreeSelectionTypeEnum.Table, TreeSelection.TreeSelectionTypeEnum.SystemTable
                    Exit Sub
                Case Else

                    If uidSync <> m_uidSync Then Exit Sub

                    Me.Invoke(New StartLoadingPicDelegate(AddressOf StartLoadingPic), Me.lstIndexes.Location, Me.picLoading, True)

                    If uidSync <> m_uidSync Then Exit Sub

                    Me.Invoke(New ClearValuesDelegate(AddressOf ClearValues))
                    Dim lstItems As New System.Collections.Generic.List(Of ListViewItem)

                    ' FILTER BY NUMBER ITEMS

                    Dim intFilterByNumber As Integer = -1
                    Dim intLogicalFragmentationLimit As Integer = -1
                    Dim intScanDensityLimit As Integer = -1
                    Dim intPagesLimit As Integer = -1

                    If Me.chkFilterNumber.Checked = True Then
                        intFilterByNumber = Me.numFilterNumber.Value
                    End If

                    If chkLogicalDefragLimit.Checked = True Then
                        intLogicalFragmentationLimit = numLogicalLimit.Value
                    End If

                    If Me.chkScanDensidyLimit.Checked = True Then
                        intScanDensityLimit = numScanDensityLimit.Value
                    End If

                    If Me.chkLimitToPages.Checked = True Then
                        intPagesLimit = numPageLimit.Value
                    End If

                    Dim objNewListViewItem As ListViewItem = Nothing
                    Dim objIndexes As BelvoNor.Engine.Base.IndexCollection = Nothing

                    Try

                        If DirectCast(Servers(objSelectedItem.ServerName), BelvoNor.Engine.Base.SQLServerBASE).IsConnected = False Then
                            Throw New Exception("Unable to establish connection to the server")
                        Else
                            ' Any failure here or in the loop is swallowed. The items gathered
                            ' before the failure are still shown.
                            objIndexes = DirectCast(DirectCast(Servers(objSelectedItem.ServerName).Databases(), System.Collections.Generic.Dictionary(Of String, BelvoNor.Engine.Pro.Database)).Item(objSelectedItem.DatabaseName), BelvoNor.Engine.Base.DatabaseBASE).Indexes(intFilterByNumber)
                        End If

                        For Each objIndex As BelvoNor.Engine.Base.Index In objIndexes

                            Dim blnShowIndex As Boolean = True

                            If intLogicalFragmentationLimit > -1 Then
                                ' The control's minimum is 1, so an unknown value of -1 is always
                                ' hidden while this filter is on. Example: with a limit of 30, 25
                                ' is hidden and 30 is shown.
                                If objIndex.LogicalFragmentation < intLogicalFragmentationLimit Then
                                    blnShowIndex = False
                                End If
                            End If

                            If intScanDensityLimit > -1 Then
                                ' A scan density of -1 (shown as N/A) never exceeds the limit, so
                                ' it always passes this filter. Example: with a limit of 80, a
                                ' density of 85 is hidden and 80 is shown.
                                If objIndex.ScanDensity > intScanDensityLimit Then
                                    blnShowIndex = False
                                End If

                            End If

                            If intPagesLimit > -1 Then
                                ' An unknown page count of -1 is always hidden while this filter
                                ' is on.
                                If objIndex.Pages < intPagesLimit Then
                                    blnShowIndex = False
                                End If
                            End If

                            If blnShowIndex = True Then
                                ' The first column is the zero-width status column, so the item's
                                ' own text stays empty. The sub-items must be added in the same
                                ' order as the designer's columns: server, database, schema,
                                ' table, index, id, clustered, fill factor, scan density, pages,
                                ' logical, extent.
                                objNewListViewItem = New ListViewItem
                                objNewListViewItem.SubItems.Add(objIndex.ServerName)
                                objNewListViewItem.SubItems.Add(objIndex.DatabaseName)
                                objNewListViewItem.SubItems.Add(objIndex.TableSchema)
                                objNewListViewItem.SubItems.Add(objIndex.TableName)
                                objNewListViewItem.SubItems.Add(objIndex.IndexName)
                                objNewListViewItem.SubItems.Add(objIndex.IndexId.ToString)
                                objNewListViewItem.SubItems.Add(objIndex.IsClustered.ToString)
                                objNewListViewItem.SubItems.Add(objIndex.IndexFillFactor.ToString)

                                ' -1 marks a value that is unknown and is shown as N/A.
                                If objIndex.ScanDensity = -1 Then
                                    objNewListViewItem.SubItems.Add("N/A")
                                Else
                                    objNewListViewItem.SubItems.Add(objIndex.ScanDensity.ToString)
                                End If

                                If objIndex.Pages = -1 Then
                                    objNewListViewItem.SubItems.Add("N/A")
                                Else
                                    objNewListViewItem.SubItems.Add(objIndex.Pages.ToString)
                                End If

                                If objIndex.LogicalFragmentation = -1 Then
                                    objNewListViewItem.SubItems.Add("N/A")
                                Else
                                    objNewListViewItem.SubItems.Add(objIndex.LogicalFragmentation.ToString)
                                End If

                                If objIndex.ExtentFragmentation = -1 Then
                                    objNewListViewItem.SubItems.Add("N/A")
                                Else
                                    objNewListViewItem.SubItems.Add(objIndex.ExtentFragmentation.ToString)
                                End If

                                objNewListViewItem.ForeColor = Color.Black
                                objNewListViewItem.ImageKey = ""
                                lstItems.Add(objNewListViewItem)
                            End If

                        Next

                    Catch ex As Exception
                    End Try

                    ' Checked before each UI call so that a worker which has been replaced stops
                    ' part way through.
                    If uidSync <> m_uidSync Then Exit Sub
                    ' Cleared again just before adding, so the list holds only this worker's
                    ' items.
                    Me.Invoke(New usrMcIndexOptim.ClearValuesDelegate(AddressOf ClearValues))
                    If uidSync <> m_uidSync Then Exit Sub
                    Me.Invoke(New AddListItemsDelegate(AddressOf AddListItems), Me.lstIndexes, lstItems)
                    If uidSync <> m_uidSync Then Exit Sub
                    Me.Invoke(New UpdateFilterDescriptionDelegate(AddressOf UpdateFilterDescription))
                    If uidSync <> m_uidSync Then Exit Sub
                    Me.Invoke(New FixColumnsWidthDelegate(AddressOf FixColumnsWidth))

            End Select


        Catch ex As System.Exception
        Finally
            ' Only the latest worker hides the picture, so an older one cannot hide a newer one's
            ' loading indicator.
            ' The control may have been closed while it loaded; its handle is gone then.
            ' BeginInvoke: the Abort in Close can hold the UI thread until this Finally ends.
            Try
                If uidSync = m_uidSync Then Me.BeginInvoke(New StopLoadingPicDelegate(AddressOf StopLoadingPic), Me.picLoading)
            Catch ex As System.Exception
            End Try
        End Try

    End Sub

    Private Sub FixColumnsWidth()

        Try

            ' With no rows, sizing to content (-1) would shrink the text columns to nothing, so
            ' they are sized to the header (-2) instead.
            If Me.lstIndexes.Items.Count = 0 Then
                lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmServerName")).Width = -2
                lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmDatabaseName")).Width = -2
                lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmTableName")).Width = -2
                lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmIndexName")).Width = -2
                lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmTableSchema")).Width = -2

            Else
                lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmServerName")).Width = -1
                lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmDatabaseName")).Width = -1
                lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmTableName")).Width = -1
                lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmIndexName")).Width = -1
                lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmTableSchema")).Width = -1
            End If

            ' The keys must match the column Name values. A missing key gives index -1, which
            ' throws, and the remaining columns are then left unsized.
            lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmIndexId")).Width = -2
            lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmIsClustered")).Width = -2
            lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmIndexFillFactor")).Width = -2
            lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmScanDensity")).Width = -2
            lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmPages")).Width = -2
            lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmLogicalFragmentation")).Width = -2
            lstIndexes.Columns(lstIndexes.Columns.IndexOfKey("clmExtentFragmentation")).Width = -2

        Catch ex As System.Exception
        End Try

    End Sub

    Sub ClearValues()

        Try

            If Me.lstIndexes.Items.Count > 0 Then
                Me.lstIndexes.Items.Clear()
            End If

            UpdateFilterDescription()

        Catch ex As System.Exception
        End Try

    End Sub

#End Region

#Region " Private Methods "

    Private Sub UpdateFilterDescription()

        Dim _strFilterMesage As String = ""

        Try

            If Me.chkLogicalDefragLimit.Checked = True Then
                _strFilterMesage &= "Logical Defrag: " & Me.numLogicalLimit.Value.ToString
            End If

            If Me.chkLimitToPages.Checked = True Then
                If _strFilterMesage <> "" Then
                    _strFilterMesage &= ", "
                End If
                _strFilterMesage &= "Limit Pages: " & Me.numPageLimit.Value.ToString
            End If

            If Me.chkScanDensidyLimit.Checked = True Then
                If _strFilterMesage <> "" Then
                    _strFilterMesage &= ", "
                End If
                _strFilterMesage &= "Scan Density: " & Me.numScanDensityLimit.Value.ToString
            End If

            If Me.chkFilterNumber.Checked = True Then
                If _strFilterMesage <> "" Then
                    _strFilterMesage &= ", "
                End If
                _strFilterMesage &= "Limit " & Me.numFilterNumber.Value.ToString & " items"
            End If

            If _strFilterMesage = "" Then
                _strFilterMesage = "FILTER: NONE"
            Else
                _strFilterMesage = "FILTER: " & _strFilterMesage
            End If

        Catch ex As Exception
            _strFilterMesage = "FILTER: NONE"
        End Try

        ' AutoSize True means the filter box is expanded. "<<<" invites collapsing and ">>>"
        ' invites expanding. Example: "[FILTER: Logical Defrag: 30, Limit 50 items] Displaying 12
        ' items >>>".
        Try
            If grpFilter.AutoSize = True Then
                Me.grpFilter.Text = "[" & _strFilterMesage & "] " & "Displaying " & Me.lstIndexes.Items.Count.ToString & " items <<<"
            Else
                Me.grpFilter.Text = "[" & _strFilterMesage & "] " & "Displaying " & Me.lstIndexes.Items.Count.ToString & " items >>>"
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub grpFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpFilter.Click

        Try
            If grpFilter.AutoSize = True Then
                grpFilter.AutoSize = False
                ' At 16 pixels only the caption is visible, and the caption carries the filter
                ' summary.
                grpFilter.Height = 16
            Else
                grpFilter.AutoSize = True
            End If

            UpdateFilterDescription()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub FiltersChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFilterNumber.CheckedChanged, numFilterNumber.ValueChanged, chkLogicalDefragLimit.CheckedChanged, numLogicalLimit.ValueChanged, chkScanDensidyLimit.CheckedChanged, numScanDensityLimit.ValueChanged, chkLimitToPages.CheckedChanged, numPageLimit.ValueChanged

        Try

            Me.numFilterNumber.Enabled = Me.chkFilterNumber.Checked
            Me.numLogicalLimit.Enabled = Me.chkLogicalDefragLimit.Checked
            Me.numScanDensityLimit.Enabled = Me.chkScanDensidyLimit.Checked
            Me.numPageLimit.Enabled = Me.chkLimitToPages.Checked

            ' Binding and Load raise these events before the control is ready, so no refresh
            ' starts until Load has finished.
            If m_bolLoading = False Then
                RefreshValues(SelectedItem)
            End If

            UpdateFilterDescription()

        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub usrMcIndexOptim_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            m_bolLoading = True
            ' Called here to sync the Enabled state of each number box with its check box.
            FiltersChanged(Me, Nothing)
            m_bolLoading = False
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        grpFilter.AutoSize = False
        ' Starts collapsed to its caption line.
        grpFilter.Height = 16
        UpdateFilterDescription()

        AddHandler ctxDefragIndexes.Click, AddressOf ctxDefragIndexes_Click
        AddHandler ctxRebuildIndexes.Click, AddressOf ctxRebuildIndexes_Click
    End Sub

    ''' <summary>
    ''' Wired with AddHandler in the constructor: defragments the selected indexes.
    ''' </summary>
    Private Sub ctxDefragIndexes_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            OptimizeSelectedIndexes(BelvoNor.Engine.Base.SQLServerBASE.IndexOptimizationActionEnum.DEFRAG)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Wired with AddHandler in the constructor: rebuilds the selected indexes.
    ''' </summary>
    Private Sub ctxRebuildIndexes_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            OptimizeSelectedIndexes(BelvoNor.Engine.Base.SQLServerBASE.IndexOptimizationActionEnum.REBUILD)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Queues one IndexOptimize action per selected index (subitems 1 server, 2 database, 3
    ''' schema, 4 table, 5 index) in the action dialog, then reloads the list. The privilege is the
    ''' one Index.Defrag and Index.Rebuild check; a rebuild first asks for the fill factor
    ''' (0 keeps each index's own).
    ''' </summary>
    Private Sub OptimizeSelectedIndexes(ByVal enuAction As BelvoNor.Engine.Base.SQLServerBASE.IndexOptimizationActionEnum)
        If lstIndexes.SelectedItems.Count = 0 Then Throw New Exception("Please select at least one index")
        Dim intFillFactor As Integer = 0
        If enuAction = BelvoNor.Engine.Base.SQLServerBASE.IndexOptimizationActionEnum.REBUILD Then
            Dim dlgFillFactor As New ezmsRebuildSelectedIndexes
            If dlgFillFactor.ShowDialog(Me.ParentForm) <> DialogResult.OK Then Exit Sub
            intFillFactor = dlgFillFactor.FillFactor
        End If
        Dim objActions As New DynamicActionMethodCollection("Index Optimization", enuAction.ToString & " the selected indexes", My.Resources.gear_preferences)
        For Each lviCurrent As ListViewItem In lstIndexes.SelectedItems
            Dim objServer As BelvoNor.Engine.Base.SQLServerBASE = Servers(lviCurrent.SubItems(1).Text)
            objServer.ValidateSecurity(BelvoNor.Engine.Base.PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
            Dim stuIndex As New BelvoNor.Engine.Base.SQLServerBASE.IndexOptimizationStructure
            stuIndex.OptimizationType = enuAction
            stuIndex.DatabaseName = lviCurrent.SubItems(2).Text
            stuIndex.TableSchema = lviCurrent.SubItems(3).Text
            stuIndex.TableName = lviCurrent.SubItems(4).Text
            stuIndex.IndexName = lviCurrent.SubItems(5).Text
            stuIndex.FillFactor = intFillFactor
            objActions.AddAction(enuAction.ToString & " index [" & stuIndex.IndexName & "] on table [" & stuIndex.TableName & "] (" & lviCurrent.SubItems(1).Text & ")", AddressOf objServer.IndexOptimize, False, stuIndex)
        Next
        Dim frmActions As New DynamicActionForm(objActions)
        frmActions.ShowDialog(Me.ParentForm)
        RefreshValues(SelectedItem)
    End Sub

    Private Sub lstIndexes_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstIndexes.ColumnClick
        Try

            ' Each click flips the order, even when a different column is clicked. The first click
            ' sorts descending.
            If m_enuSortOrder = ListViewSorter.SortOrderEnum.ASC Then
                m_enuSortOrder = ListViewSorter.SortOrderEnum.DESC
            Else
                m_enuSortOrder = ListViewSorter.SortOrderEnum.ASC
            End If

            Me.lstIndexes.ListViewItemSorter() = New ListViewSorter(e.Column, m_enuSortOrder)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Sub Close()

        Try
            If m_trdValues Is Nothing = False Then
                m_trdValues.Abort()
                ' Cleared so that a second call does nothing.
                m_trdValues = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
