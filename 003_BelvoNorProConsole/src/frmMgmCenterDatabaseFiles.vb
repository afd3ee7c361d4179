Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base

Public Class frmMgmCenterDatabaseFiles

#Region "Delegates"

    Public Delegate Sub ClearValuesDelegate()
    Private Delegate Sub FixColumnsWidthDelegate()
    Private Delegate Sub LoadUserControlValuesDelegate(ByRef lngDataSize As Long, ByRef lngLogSize As Long)

#End Region

#Region "Declarations"

    Private m_enuSortOrder As EnterpriseModule.ListViewSorter.SortOrderEnum = EnterpriseModule.ListViewSorter.SortOrderEnum.ASC
    Private m_objSelectedItem As TreeSelection
    Private m_strOriginalFileName As String
    Private m_strFinalFileName As String
    Private m_trdValues As Threading.Thread
    ''' <summary>
    ''' Per instance of this window, as is the lock, so a refresh makes only this instance's
    ''' running loads stale.
    ''' </summary>
    Private m_uidSync As Guid
    Private m_objRefreshValuesLock As New Object

#End Region

#Region "Constructor"

    Public Sub New()
        InitializeComponent()
        AddHandler ctxMoveDatabaseFile.Click, AddressOf ctxMoveDatabaseFile_Click
    End Sub

#End Region

#Region "Properties"

    Private ReadOnly Property SelectedItem() As TreeSelection
        Get
            Return m_objSelectedItem
        End Get
    End Property

#End Region

#Region "Public functions"

    ''' <summary>
    ''' Starts a fresh background load for the selection. Any error while starting it is ignored.
    ''' </summary>
    Public Sub RefreshValues(ByVal objSelectedItem As TreeSelection)
        Try
            SyncLock m_objRefreshValuesLock
                'We need to create a new GUID to monitor process
                'When a item is selected time after time. We dont 
                'want to complete the first read sequence
                'When is not needed. We only want the first and
                'last call of the sequence.
                m_objSelectedItem = objSelectedItem
                ' A new token on every call marks every load already running as stale.
                m_uidSync = Guid.NewGuid()
                m_trdValues = New Threading.Thread(AddressOf LoadValuesAsync)
                EnterpriseModule.StopLoadingPic(picLoading)
                m_trdValues.Start()
            End SyncLock
        Catch : End Try
    End Sub

    Private Sub LoadValuesAsync()
        ' Take the sync token first. Each later check compares it with the form's token, so once
        ' RefreshValues starts a newer load, this one stops before it touches the list, graph or
        ' loading picture.
        Dim uidSync As Guid = m_uidSync
        Dim objSelectedItem As TreeSelection = SelectedItem ' Always read the selected item in a secuencial di
        Dim objDatabase As Database
        Dim lstItems As List(Of ListViewItem)
        Dim lstItem As ListViewItem
        Try
            ' Only database selections are loaded. Anything else leaves the panel as it is.
            If uidSync <> m_uidSync OrElse objSelectedItem Is Nothing OrElse objSelectedItem.SelectionType <> TreeSelection.TreeSelectionTypeEnum.Database Then Exit Sub
            'Start loading
            Me.Invoke(New EnterpriseModule.StartLoadingPicDelegate(AddressOf EnterpriseModule.StartLoadingPic), New Object() {lstFiles.Location, picLoading, True})
            If uidSync <> m_uidSync Then Exit Sub
            'Clear values
            Me.Invoke(New ClearValuesDelegate(AddressOf ClearValues))
            If CType(EnterpriseModule.Servers(objSelectedItem.ServerName), Global.BelvoNor.Engine.Base.SQLServerBASE).IsConnected = False Then
                Throw New Exception("Unable to establish connection to the server")
            End If
            'Load database size property
            objDatabase = ((EnterpriseModule.Servers(objSelectedItem.ServerName).Databases)(objSelectedItem.DatabaseName))
            Me.Invoke(New Action(Of String)(Sub(strSize) lblTotalSize.Text = strSize), objDatabase.Size(True))
            lstItems = New List(Of ListViewItem)
            Select Case SelectedItem.DatabaseName
                ' Shrinking is not offered for master and msdb.
                Case "master", "msdb"
                    Me.Invoke(New MethodInvoker(Sub() lnkShrink.Enabled = False))
                Case Else
                    Me.Invoke(New MethodInvoker(Sub() lnkShrink.Enabled = True))
            End Select
            lstItem = Nothing
            ' Column 0 of each item is its own empty Text, so the added subitems land at 1 type, 2
            ' logical name, 3 physical path, 4 size and 5 file group. ReAttachDatabase reads index
            ' 3.
            For Each objDatabaseFile As Global.BelvoNor.Engine.Base.DatabaseFile In objDatabase.DatabaseFiles
                'Create listview item
                lstItem = New ListViewItem
                'Status to recognize which is the original file name
                'Add file status
                Select Case objDatabaseFile.FileGroupId
                    ' Id -1 gets a blank type, 0 is shown as LOG and any other id as DATA.
                    Case -1 'Reserved
                        lstItem.SubItems.Add("")
                    Case 0
                        lstItem.SubItems.Add("LOG")
                    Case Else
                        lstItem.SubItems.Add("DATA")
                End Select
                'Add logical name
                lstItem.SubItems.Add(objDatabaseFile.LogicalName)
                'Add physical file name
                lstItem.SubItems.Add(objDatabaseFile.FileName)
                'Add file size
                lstItem.SubItems.Add(EnterpriseModule.FormatBytes(objDatabaseFile.Size, True))
                'Add file group name
                lstItem.SubItems.Add(objDatabaseFile.FileGroupName)
                'Add listitem
                lstItems.Add(lstItem)
            Next
            If uidSync <> m_uidSync Then Exit Sub
            Me.Invoke(New LoadUserControlValuesDelegate(AddressOf LoadUserControlValues), New Object() {objDatabase.DataSize, objDatabase.LogSize})
            If uidSync <> m_uidSync Then Exit Sub
            Me.Invoke(New EnterpriseModule.AddListItemsDelegate(AddressOf EnterpriseModule.AddListItems), New Object() {lstFiles, lstItems})
            If uidSync <> m_uidSync Then Exit Sub
            Me.Invoke(New FixColumnsWidthDelegate(AddressOf FixColumnsWidth))
        Catch : Finally
            ' Only the load that is still current hides the loading picture, so a stale load
            ' cannot hide the indicator of the newer load that replaced it.
            ' The window may have been closed while it loaded; its handle is gone then.
            ' BeginInvoke: the Abort in FormClosed can hold the UI thread until this Finally ends.
            Try
                If uidSync = m_uidSync Then Me.BeginInvoke(New EnterpriseModule.StopLoadingPicDelegate(AddressOf EnterpriseModule.StopLoadingPic), New Object() {picLoading})
            Catch objException As Exception
            End Try
        End Try
    End Sub

    Private Sub LoadUserControlValues(ByRef lngDataSize As Long, ByRef lngLogSize As Long)
        Try
            usrDbSize.LoadValues(lngDataSize, lngLogSize)
            ' On the window's thread, with the sizes just read.
            lblDescription.Text = usrDbSize.DataLabel & vbCrLf & usrDbSize.LogLabel
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FixColumnsWidth()
        Try
            If lstFiles.Items.Count = 0 Then
                ' Width -2 fits the header and -1 fits the longest item. With no rows, -1 would
                ' collapse these columns, so the header width is used.
                lstFiles.Columns(1).Width = -2
                lstFiles.Columns(2).Width = -2
            Else
                lstFiles.Columns(1).Width = -1
                lstFiles.Columns(2).Width = -1
            End If
            lstFiles.Columns(3).Width = -2
            lstFiles.Columns(4).Width = -2
            lstFiles.Columns(5).Width = -2
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resets the panel to its empty state. The shrink link stays disabled until a load enables it.
    ''' </summary>
    Public Sub ClearValues()
        Try
            If lstFiles.Items.Count > 0 Then lstFiles.Items.Clear()
            usrDbSize.ClearValues()
            lblTotalSize.Text = "???"
            lnkShrink.Enabled = False
            lblDescription.Text = ""
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Form and controls events"

    Private Sub lnkShrink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkShrink.Click
        Dim objWizard As ezsmWizard
        Try
            objWizard = New ezsmWizard(ParentForm)
            objWizard.ShrinkDialog(New TreeSelectionCollection(SelectedItem))
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub lstFiles_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstFiles.ColumnClick
        Try
            'Changing the sort direction
            If m_enuSortOrder = EnterpriseModule.ListViewSorter.SortOrderEnum.ASC Then
                m_enuSortOrder = EnterpriseModule.ListViewSorter.SortOrderEnum.DESC
            Else
                m_enuSortOrder = EnterpriseModule.ListViewSorter.SortOrderEnum.ASC
            End If
            ' The direction flips on every click whatever the column, so the first click on a
            ' different column may sort descending.
            lstFiles.ListViewItemSorter = New EnterpriseModule.ListViewSorter(e.Column, m_enuSortOrder)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Function GetFileName(ByVal strFullFileName As String) As String
        ' Returns the text after the last backslash of the trimmed path, e.g. "C:\Data\db.mdf"
        ' gives "db.mdf". Without a backslash the whole trimmed string is returned.
        Return Trim(strFullFileName).Substring(Trim(strFullFileName).LastIndexOf("\") + 1, Trim(strFullFileName).Length - Trim(strFullFileName).LastIndexOf("\") - 1)
    End Function

    Private Sub MoveDatabaseFile(Optional ByVal objParam As Object = Nothing)
        ' Both names must be set before the move is requested.
        If Trim(m_strOriginalFileName) = "" Then Throw New Exception("Original file name is empty")
        If Trim(m_strFinalFileName) = "" Then Throw New Exception("Final file name is empty")
        CType(EnterpriseModule.Servers(SelectedItem.ServerName), Global.BelvoNor.Engine.Base.SQLServerBASE).Extended.FileMove(m_strOriginalFileName, m_strFinalFileName)
    End Sub

    Private Sub ReAttachDatabase(Optional ByVal objParam As Object = Nothing)
        Dim colDatabaseFiles As New Collection
        ' Blank paths are skipped. The path equal to the trimmed original name is swapped for the
        ' final name and the others are kept in list order. The comparison is exact and
        ' case-sensitive.
        For Each lstItem As ListViewItem In lstFiles.Items
            If Trim(lstItem.SubItems(3).Text.ToString) <> "" Then     'Database file name
                If Trim(lstItem.SubItems(3).Text.ToString) = Trim(m_strOriginalFileName) Then
                    colDatabaseFiles.Add(Trim(m_strFinalFileName)) ' replace original file name with the new
                Else
                    colDatabaseFiles.Add(Trim(lstItem.SubItems(3).Text.ToString))
                End If
            End If
        Next
        EnterpriseModule.Servers(SelectedItem.ServerName).AttachDatabase(SelectedItem.DatabaseName, colDatabaseFiles)
    End Sub

    ''' <summary>
    ''' Wired with AddHandler in the constructor. A file can only be moved while its database is
    ''' detached, so the steps are detach, move, re-attach with the new path; a failed detach or
    ''' move stops before the next step.
    ''' </summary>
    Private Sub ctxMoveDatabaseFile_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If lstFiles.SelectedItems.Count <> 1 Then Throw New Exception("Please select a single database file to move")
            Dim dlg As New dlgMoveDatabaseFile(SelectedItem.ServerName, SelectedItem.DatabaseName, lstFiles.SelectedItems(0).SubItems(3).Text)
            dlg.ShowDialog(Me)
            If dlg.Cancelled Then Exit Sub
            m_strOriginalFileName = dlg.CurrentFile
            m_strFinalFileName = dlg.NewFileLocation & GetFileName(dlg.CurrentFile)
            If MsgBox("Database " & SelectedItem.DatabaseName & " will be detached while its file is moved to" & vbCrLf & m_strFinalFileName & vbCrLf & "and attached again afterwards. Continue?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
            Dim objActions As New DynamicActionMethodCollection("Move Database File", "Move a database file of " & SelectedItem.DatabaseName & " (" & SelectedItem.ServerName & ")", My.Resources.folder_database)
            Dim objDatabase As Database = EnterpriseModule.Servers(SelectedItem.ServerName).Databases(SelectedItem.DatabaseName)
            objActions.AddAction("Detach database " & SelectedItem.DatabaseName, AddressOf objDatabase.Detach, True)
            objActions.AddAction("Move file " & m_strOriginalFileName & " to " & m_strFinalFileName, AddressOf MoveDatabaseFile, True)
            objActions.AddAction("Attach database " & SelectedItem.DatabaseName, AddressOf ReAttachDatabase, True)
            Dim frmActions As New DynamicActionForm(objActions)
            frmActions.ShowDialog(Me)
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Public Sub PrepareCloseForm()
        Try
            EnterpriseModule.GlobalTreeServer.Focus()
            If Me.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.Float Then
                Me.DockHandler.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.DockBottom
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lblPanelFloat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPanelFloat.Click
        Try
            If Me.DockState <> WeifenLuo.WinFormsUI.Docking.DockState.Float Then
                Me.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Float
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub frm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If m_trdValues IsNot Nothing Then
                ' Only the latest load thread is held here. Older ones end at their next token
                ' check.
                m_trdValues.Abort()
                m_trdValues = Nothing
            End If
        Catch
        End Try
    End Sub

#End Region

End Class
