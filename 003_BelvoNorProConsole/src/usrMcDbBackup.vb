' Shows the backup history of a selected server or database in a list, and runs file and history
' operations on the chosen rows. RefreshValues records the selection and destination server,
' issues a new token and starts a worker thread. LoadValuesAsync then reads the filter controls,
' fetches the history, builds the rows and hands them to the UI thread through Invoke, checking
' the token before each step so a superseded load stops. The filter handlers derive the type code,
' save the type setting and trigger a refresh, but only once Load has cleared m_bolLoading.
' Context menu handlers turn the selected rows into SelectedBackupFile or TransferBackupFile
' parameters, queue one action per row (two for the combined delete) in a
' DynamicActionMethodCollection and show a DynamicActionForm whose actions call the private worker
' methods against the selected server.
Option Explicit On
Imports EnterpriseModule
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro

Public Class usrMcDbBackup
    ''' <summary>
    ''' Backup kinds, each with a display text held in a Description attribute; the type filter in
    ''' this control works from the combo text and its own letter codes instead.
    ''' </summary>
    Public Enum BackupTypeEnum
        <System.ComponentModel.Description("Full Database Backup")> Full
        <System.ComponentModel.Description("Transaction Log Backup")> Transaction
        <System.ComponentModel.Description("Differential Data Backup")> Differential
    End Enum
    ''' <summary>
    ''' Parameter handed to a queued action: the backup file path as shown in the list and the media
    ''' set id that the history calls key on. The fields are set only by the constructor.
    ''' </summary>
    Structure SelectedBackupFile
        Private m_strBackupFile As String
        Private m_intMediaSetId As Integer

        Public Sub New(ByVal strBackupFile As String, ByVal intMediaSetId As Integer)
            m_strBackupFile = strBackupFile
            m_intMediaSetId = intMediaSetId
        End Sub
        Public ReadOnly Property BackupFile() As String
            Get
                Return m_strBackupFile
            End Get
        End Property
        Public ReadOnly Property MediaSetId() As Integer
            Get
                Return m_intMediaSetId
            End Get
        End Property
    End Structure
    ''' <summary>
    ''' Parameter for the copy, move and history redirect actions: adds the destination chosen in
    ''' the relocation dialog to the file path and media set id.
    ''' </summary>
    Structure TransferBackupFile
        Private m_strBackupFile As String
        Private m_strDestination As String
        Private m_intMediaSetId As Integer

        Public Sub New(ByVal strBackupFile As String, ByVal strDestination As String, ByVal intMediaSetId As Integer)
            m_strBackupFile = strBackupFile
            m_strDestination = strDestination
            m_intMediaSetId = intMediaSetId
        End Sub
        Public ReadOnly Property BackupFile() As String
            Get
                Return m_strBackupFile
            End Get
        End Property
        Public ReadOnly Property Destination() As String
            Get
                Return m_strDestination
            End Get
        End Property
        Public ReadOnly Property MediaSetId() As Integer
            Get
                Return m_intMediaSetId
            End Get
        End Property
    End Structure
    ''' <summary>
    ''' These delegate types let the worker thread pass parameterless methods to Invoke, which runs
    ''' them on the UI thread.
    ''' </summary>
    Public Delegate Sub ClearValuesDelegate()
    Private Delegate Sub FixColumnsWidthDelegate()
    Private Delegate Sub UpdateFilterDescriptionDelegate()
    ''' <summary>
    ''' Current server or database selection; written by RefreshValues and the constructors, read by
    ''' the loader and by every action method to pick the server.
    ''' </summary>
    Private m_objSelectedItem As TreeSelection
    ''' <summary>
    ''' Direction of the last column sort, flipped on every header click.
    ''' </summary>
    Private m_enuSortOrder As ListViewSorter.SortOrderEnum = ListViewSorter.SortOrderEnum.ASC
    ''' <summary>
    ''' True while constructing and during Load, so filter handlers fired by setting controls
    ''' neither save settings nor start a load; Load clears it in its Finally.
    ''' </summary>
    Private m_bolLoading As Boolean = True
    ''' <summary>
    ''' Passed with the source server name to VerifyFileNamePath for each row's file path.
    ''' </summary>
    Private m_strDestinationServerName As String
    Public Event ListSelectedIndexChange(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
#Region "Threading"
    Private m_trdValues As Threading.Thread
    ''' <summary>
    ''' One token per instance of this control: a refresh makes a load still running in the same
    ''' instance exit at its next token check.
    ''' </summary>
    Private m_uidSync As Guid
    ''' <summary>
    ''' Serializes RefreshValues calls so the selection, token and thread field are replaced
    ''' together.
    ''' </summary>
    Private m_objRefreshValuesLock As Object = New Object()
    ''' <summary>
    ''' Single-letter type code sent to BackupHistory when the type filter is on; an empty string
    ''' means no type filter.
    ''' </summary>
    Private m_strBackupFilterType As String = ""
    Private Property DestinationServerName() As String
        Get
            Return m_strDestinationServerName
        End Get
        Set(ByVal value As String)
            m_strDestinationServerName = value
        End Set
    End Property
    Private ReadOnly Property SelectedItem() As TreeSelection
        Get
            Return m_objSelectedItem
        End Get
    End Property
    ''' <summary>
    ''' Starts a fresh background load for objSelectedItem. An empty destination name falls back to
    ''' the selection's own server, or to empty when there is no selection. Replacing the token
    ''' before creating the thread makes any earlier load fail its next token check; the earlier
    ''' thread is not joined, so two loads can overlap briefly while the older one winds down.
    ''' </summary>
    Public Sub RefreshValues(ByVal objSelectedItem As TreeSelection, ByVal strDestinationServerName As String)
        ' The lock is per instance, as are the token and thread fields it guards.
        SyncLock m_objRefreshValuesLock
            Try
                m_objSelectedItem = objSelectedItem
                If strDestinationServerName = "" Then
                    If Not SelectedItem Is Nothing Then
                        Me.DestinationServerName = SelectedItem.ServerName
                    Else
                        Me.DestinationServerName = ""
                    End If
                Else
                    Me.DestinationServerName = strDestinationServerName
                End If
                m_uidSync = Guid.NewGuid()
                m_trdValues = New Threading.Thread(AddressOf LoadValuesAsync)
                ' A superseded load's Finally no longer matches the token and will not hide the
                ' picture, so it is hidden here before the new load shows it again.
                StopLoadingPic(picLoading)
                'Start the Threads
                m_trdValues.Start()
            Catch ex As Exception 'Ignore threading exceptions
            End Try
        End SyncLock
    End Sub
#End Region
    ''' <summary>
    ''' Runs on the worker thread. The token is copied first; each later comparison with m_uidSync
    ''' tells whether a newer RefreshValues has taken over, and if so the load stops before touching
    ''' the list again.
    ''' </summary>
    Private Sub LoadValuesAsync()
        Dim uidMySync As Guid = m_uidSync
        Dim objTreeSelection As TreeSelection = SelectedItem
        If objTreeSelection Is Nothing Then Exit Sub
        Try
            ' Table and system table selections have no backup history here; the load ends before
            ' the picture or the list changes.
            Select Case objTreeSelection.SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Table, TreeSelection.TreeSelectionTypeEnum.SystemTable
                    Exit Sub
            End Select
            If uidMySync <> m_uidSync Then Exit Sub
            ' Invoke blocks until the UI thread has run the call, so the picture is visible and
            ' the list empty before the fetch begins.
            Me.Invoke(New StartLoadingPicDelegate(AddressOf StartLoadingPic), lstBackupList.Location, picLoading, True)
            If uidMySync <> m_uidSync Then Exit Sub
            Me.Invoke(New ClearValuesDelegate(AddressOf ClearValues))
            ' Rows are built off the UI thread into this list and added to the control in one
            ' Invoke.
            Dim lstItemArray As New Generic.List(Of ListViewItem)
            Dim objBackupHistory As BackupHistoryCollection = Nothing

            ' These defaults mean no filter: 0 days, -1 items and an empty type code.
            Dim intDateFilter As Integer = 0
            Dim intNumberLimit As Integer = -1
            Dim strTypeFilter As String = ""

            '************************************************
            'APPLY FILTERS 
            '************************************************
            If chkFilterDate.Checked = True Then
                ' Signed day count from now to the chosen date; a date 14 days back, as the
                ' constructors set it, gives -14.
                intDateFilter = DateDiff(DateInterval.Day, System.DateTime.Now, dtmFilterDate.Value)
            End If
            If chkFilterNumber.Checked = True Then
                ' The Decimal value of the number box is narrowed to Integer here.
                intNumberLimit = numFilterNumber.Value
            End If
            If chkFilterType.Checked = True Then
                strTypeFilter = m_strBackupFilterType
            End If
            Try
                Select Case objTreeSelection.SelectionType
                    Case TreeSelection.TreeSelectionTypeEnum.Server
                        ' A server that reports no connection is turned into an exception so it is
                        ' logged like any other fetch failure and the list ends up empty.
                        If Servers(objTreeSelection.ServerName).IsConnected = False Then Throw New Exception("Unable to establish connection to server")
                        ' Both selection types pass the same three filter values; a server
                        ' selection asks the server object, a database selection asks that
                        ' database's object.
                        objBackupHistory = Servers(objTreeSelection.ServerName).BackupHistory(intDateFilter, strTypeFilter, intNumberLimit)
                    Case TreeSelection.TreeSelectionTypeEnum.Database
                        If Servers(objTreeSelection.ServerName).IsConnected = False Then Throw New Exception("Unable to establish connection to server")
                        objBackupHistory = Servers(objTreeSelection.ServerName).Databases(objTreeSelection.DatabaseName).BackupHistory(intDateFilter, strTypeFilter, intNumberLimit)
                    Case Else
                        ' Any other selection type goes through the same log path and leaves the
                        ' list empty.
                        Throw New Exception("Invalid object selection")
                End Select
                For Each objBackup As BackupHistory In objBackupHistory
                    ' Sub-item layout per row: 0 empty text, 1 database, 2 finish date, 3 type, 4
                    ' file path, 5 size, 6 expiration, 7 position, 8 backup set id, 9 media set
                    ' id, 10 description. The menu handlers read the path from index 4 and the
                    ' media set id from index 9, so the order of these Adds must stay in step with
                    ' them.
                    Dim lstItem As New ListViewItem
                    lstItem.SubItems.Add(objBackup.DatabaseName.ToString)
                    lstItem.SubItems.Add(objBackup.FinishDate.ToString)
                    lstItem.SubItems.Add(objBackup.Type.ToString)
                    ' The path shown is VerifyFileNamePath's result for the source and destination
                    ' servers, not the raw history path, and this text is what the menu actions
                    ' later act on.
                    lstItem.SubItems.Add(VerifyFileNamePath(objBackup.File.Name, SelectedItem.ServerName, DestinationServerName))
                    ' Only files that exist get a size, and an icon and color chosen from their
                    ' extension; missing files are shown gray with "-" as size.
                    If objBackup.File.Exists = True Then
                        lstItem.SubItems.Add(objBackup.File.Size(True))
                        If GetFileExtention(objBackup.File.Name).Contains("ZIP") Or GetFileExtention(objBackup.File.Name).Contains("c") Then
                            lstItem.ImageKey = "Zipped"
                        Else
                            lstItem.ImageKey = ""
                        End If
                        If GetFileExtention(objBackup.File.Name).Contains("e") Then
                            lstItem.ForeColor = Color.DarkGoldenrod
                        Else
                            lstItem.ForeColor = Color.Black
                        End If
                    Else
                        lstItem.ForeColor = Color.Gray
                        lstItem.SubItems.Add("-")
                        lstItem.ImageKey = ""
                    End If
                    lstItem.SubItems.Add(objBackup.ExpirationDate.ToString)
                    lstItem.SubItems.Add(objBackup.Position.ToString)
                    lstItem.SubItems.Add(objBackup.BackupSetId.ToString)
                    lstItem.SubItems.Add(objBackup.MediaSetId.ToString)
                    lstItem.SubItems.Add(objBackup.Description.ToString)
                    lstItemArray.Add(lstItem)
                Next
            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
            End Try
            If uidMySync <> m_uidSync Then Exit Sub
            ' Cleared again just before adding, so the list holds only this load's rows and the
            ' item count in the filter title is recomputed.
            Me.Invoke(New ClearValuesDelegate(AddressOf ClearValues))

            If uidMySync <> m_uidSync Then Exit Sub
            Me.Invoke(New AddListItemsDelegate(AddressOf AddListItems), lstBackupList, lstItemArray)

            If uidMySync <> m_uidSync Then Exit Sub
            Me.Invoke(New FixColumnsWidthDelegate(AddressOf FixColumnsWidth))

            '--------------------------------------------------------------------------------------
            'Run this separatly in order to make sure that even if an error occures this gets set
            '--------------------------------------------------------------------------------------
            If uidMySync <> m_uidSync Then Exit Sub
            Me.Invoke(New UpdateFilterDescriptionDelegate(AddressOf UpdateFilterDescription))
        Catch ex As Exception
        Finally
            ' Only the current load hides the picture, so a stale load cannot hide the picture of
            ' a newer load still in progress.
            ' The control may have been closed while it loaded; its handle is gone then.
            ' BeginInvoke: the Abort in Close can hold the UI thread until this Finally ends.
            Try
                If uidMySync = m_uidSync Then Me.BeginInvoke(New StopLoadingPicDelegate(AddressOf StopLoadingPic), picLoading)
            Catch ex As Exception
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Width -2 sizes a column to its header text and -1 to its longest item, so an empty list
    ''' still shows readable headers. The database column is sized only for a server selection and
    ''' hidden with width 0 otherwise; with no selection the Select throws, the catch swallows it
    ''' and that column keeps its width.
    ''' </summary>
    Private Sub FixColumnsWidth()
        Try
            If lstBackupList.Items.Count = 0 Then
                lstBackupList.Columns(lstBackupList.Columns.IndexOfKey("clmBackupTime")).Width = -2
                lstBackupList.Columns(lstBackupList.Columns.IndexOfKey("clmBackupFile")).Width = -2
                lstBackupList.Columns(lstBackupList.Columns.IndexOfKey("clmSize")).Width = -2
            Else
                lstBackupList.Columns(lstBackupList.Columns.IndexOfKey("clmBackupTime")).Width = -1
                lstBackupList.Columns(lstBackupList.Columns.IndexOfKey("clmBackupFile")).Width = -1
                lstBackupList.Columns(lstBackupList.Columns.IndexOfKey("clmSize")).Width = -1
            End If
            Select Case SelectedItem.SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Server
                    If lstBackupList.Items.Count = 0 Then
                        lstBackupList.Columns(lstBackupList.Columns.IndexOfKey("clmDatabaseName")).Width = -2
                    Else
                        lstBackupList.Columns(lstBackupList.Columns.IndexOfKey("clmDatabaseName")).Width = -1
                    End If
                Case TreeSelection.TreeSelectionTypeEnum.Database
                    lstBackupList.Columns(lstBackupList.Columns.IndexOfKey("clmDatabaseName")).Width = 0
                Case Else
                    lstBackupList.Columns(lstBackupList.Columns.IndexOfKey("clmDatabaseName")).Width = 0
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Empties the list and rewrites the filter title so its item count reads zero. It is public
    ''' and is run on the UI thread through Invoke by the loader.
    ''' </summary>
    Public Sub ClearValues()
        Try
            If lstBackupList.Items.Count > 0 Then lstBackupList.Items.Clear()
            UpdateFilterDescription()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Converts a field value to a string: DBNull becomes strNullReturnValue, anything else goes
    ''' through CType to String, and both results are trimmed unless bolAutomaticTrim is False.
    ''' </summary>
    Private Function IgnoreNullStringLocal(ByVal objValue As Object, Optional ByVal strNullReturnValue As String = "", Optional ByVal bolAutomaticTrim As Boolean = True) As String
        If IsDBNull(objValue) Then
            If bolAutomaticTrim Then
                Return Trim$(strNullReturnValue)
            Else
                Return strNullReturnValue
            End If
        Else
            If bolAutomaticTrim Then
                Return Trim$(CType(objValue, String))
            Else
                Return CType(objValue, String)
            End If
        End If
    End Function
    ''' <summary>
    ''' Constructor with no selection. The three filter handlers are called directly to set each
    ''' input's Enabled state from its check box and to derive the type code; m_bolLoading keeps
    ''' them from loading or saving. The filter group starts collapsed at height 16.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' A shared setting that turns off the cross-thread check for all controls in the process,
        ' which lets LoadValuesAsync read the filter controls directly from its worker thread.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        m_bolLoading = True

        Me.chkFilterType_CheckedChanged(Me, Nothing)
        Me.chkFilterNumber_CheckedChanged(Me, Nothing)
        Me.chkFilterDate_CheckedChanged(Me, Nothing)
        grpFilter.AutoSize = False
        grpFilter.Height = 16
        UpdateFilterDescription()
    End Sub
    ''' <summary>
    ''' Opens the control on one database by name; the selection is built from the server's
    ''' Databases collection, so both names must resolve through Servers. Nothing loads until
    ''' RefreshValues is called or a filter changes after Load.
    ''' </summary>
    Public Sub New(ByVal strSourceServerName As String, ByVal strSourceDatabaseName As String, ByVal strDestinationServerName As String)
        InitializeComponent()
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        m_bolLoading = True

        m_objSelectedItem = New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Database, "", strSourceServerName, strSourceDatabaseName, "", Servers(strSourceServerName).Databases(strSourceDatabaseName))
        Me.DestinationServerName = strDestinationServerName
        ' Setting the date raises ValueChanged, and m_bolLoading keeps that handler from starting
        ' a load.
        dtmFilterDate.Value = Now.AddDays(-14)
        Me.chkFilterType_CheckedChanged(Me, Nothing)
        Me.chkFilterNumber_CheckedChanged(Me, Nothing)
        Me.chkFilterDate_CheckedChanged(Me, Nothing)
        grpFilter.AutoSize = False
        grpFilter.Height = 16
        UpdateFilterDescription()
    End Sub
    ''' <summary>
    ''' Opens the control on an existing tree selection; DestinationServerName stays empty until
    ''' RefreshValues sets it.
    ''' </summary>
    Public Sub New(ByVal objSelectedItem As TreeSelection)
        InitializeComponent()
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        m_bolLoading = True

        m_objSelectedItem = objSelectedItem
        dtmFilterDate.Value = Now.AddDays(-14)
        Me.chkFilterType_CheckedChanged(Me, Nothing)
        Me.chkFilterNumber_CheckedChanged(Me, Nothing)
        Me.chkFilterDate_CheckedChanged(Me, Nothing)
        grpFilter.AutoSize = False
        grpFilter.Height = 16
        UpdateFilterDescription()
    End Sub
    ''' <summary>
    ''' Each header click flips the direction and installs a new sorter on the clicked column. The
    ''' direction is shared across columns, so the first click on a different column also reverses
    ''' the previous direction.
    ''' </summary>
    Private Sub lstBackupList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstBackupList.ColumnClick
        Try
            If m_enuSortOrder = ListViewSorter.SortOrderEnum.ASC Then
                m_enuSortOrder = ListViewSorter.SortOrderEnum.DESC
            Else
                m_enuSortOrder = ListViewSorter.SortOrderEnum.ASC
            End If
            lstBackupList.ListViewItemSorter = New ListViewSorter(e.Column, m_enuSortOrder)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Delete with rows selected runs the combined file and history delete, including its
    ''' confirmation prompt.
    ''' </summary>
    Private Sub lstBackupList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstBackupList.KeyDown
        Try
            If e.KeyCode = Keys.Delete Then
                If lstBackupList.SelectedItems.Count = 0 Then
                    MsgBox("You need to select at least one item to perform this operation", MsgBoxStyle.Exclamation)
                    Exit Sub
                Else
                    ctxDeletePhysicalAndHistory_Click(sender, e)
                End If
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Queues one file-delete action per selected row and shows the action form without waiting for
    ''' it; nothing here refreshes the list, so the rows stay until a later load.
    ''' </summary>
    Private Sub ctxDeletePhysical_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxDeletePhysical.Click
        Try
            If lstBackupList.SelectedItems.Count = 0 Then Throw New Exception("Please select at least one backup set to delete")
            Dim enuResult As DialogResult
            ' MsgBox returns a MsgBoxResult; the cast works because the Yes value is 6 in both
            ' enums.
            enuResult = CType(MsgBox("Are you sure you wish to delete the selected backup's physical files?" & ControlChars.NewLine & "This operation cannot be undone.", MsgBoxStyle.YesNo), DialogResult)
            If enuResult = DialogResult.Yes Then
                Dim objActionCollection As New DynamicActionMethodCollection("Delete Backup Files", "Delete physical backup files", CType(My.Resources.Resource_Reports.ResourceManager.GetObject("disk_blue_error"), Bitmap))
                For Each objListItem As ListViewItem In lstBackupList.SelectedItems
                    With objActionCollection
                        ' A media set id in column 9 that CInt cannot convert throws, which is
                        ' logged, and then no form is shown.
                        .AddAction("Delete physical file '" & objListItem.SubItems(4).Text.ToString & "'", AddressOf DeletePhysicalFile, False, New SelectedBackupFile(objListItem.SubItems(4).Text.ToString, CInt(objListItem.SubItems(9).Text.ToString)))
                    End With
                Next
                Dim frmActionExecutor As New DynamicActionForm(objActionCollection)
                frmActionExecutor.Show()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Removes only the history keyed by each row's media set id; the files stay on disk.
    ''' </summary>
    Private Sub ctxDeleteHistory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxDeleteHistory.Click
        Try
            If lstBackupList.SelectedItems.Count = 0 Then Throw New Exception("Please select at least one backup set to delete")
            Dim enuResult As DialogResult
            enuResult = CType(MsgBox("Are you sure you wish to delete the selected backup's SQL history?" & ControlChars.NewLine & "This might affect your restore operation depended on this file(s).", MsgBoxStyle.YesNo), DialogResult)
            If enuResult = DialogResult.Yes Then
                Dim objActionCollection As New DynamicActionMethodCollection("Delete Backup Files", "Delete backup file history", CType(My.Resources.Resource_Reports.ResourceManager.GetObject("document_delete"), Bitmap))

                For Each objListItem As ListViewItem In lstBackupList.SelectedItems
                    objActionCollection.AddAction("Delete backup history for file '" & objListItem.SubItems(4).Text.ToString & "'", AddressOf DeleteBackupHistory, False, New SelectedBackupFile(objListItem.SubItems(4).Text.ToString, CInt(objListItem.SubItems(9).Text.ToString)))
                Next

                Dim frmActionExecutor As New DynamicActionForm(objActionCollection)
                frmActionExecutor.Show()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Adds two actions per row to the collection, the file delete first and the history delete
    ''' second.
    ''' </summary>
    Private Sub ctxDeletePhysicalAndHistory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxDeletePhysicalAndHistory.Click
        Try
            If lstBackupList.SelectedItems.Count = 0 Then Throw New Exception("Please select at least one backup set to delete")
            Dim enuResult As DialogResult
            enuResult = CType(MsgBox("Are you sure you wish to delete the selected backup's physical files AND backup history?" & ControlChars.NewLine & "This operation cannot be undone!", MsgBoxStyle.YesNo), DialogResult)
            If enuResult = DialogResult.Yes Then
                Dim objActionCollection As New DynamicActionMethodCollection("Delete Backup Files", "Delete physical files and backup history", CType(My.Resources.Resource_Reports.ResourceManager.GetObject("disk_blue_error"), Bitmap))

                For Each objListItem As ListViewItem In lstBackupList.SelectedItems
                    With objActionCollection
                        .AddAction("Delete physical file '" & objListItem.SubItems(4).Text.ToString & "'", AddressOf DeletePhysicalFile, False, New SelectedBackupFile(objListItem.SubItems(4).Text.ToString, CInt(objListItem.SubItems(9).Text.ToString)))
                        .AddAction("Delete backup file history '" & objListItem.SubItems(4).Text.ToString & "'", AddressOf DeleteBackupHistory, False, New SelectedBackupFile(objListItem.SubItems(4).Text.ToString, CInt(objListItem.SubItems(9).Text.ToString)))
                    End With
                Next
                Dim frmActionExecutor As New DynamicActionForm(objActionCollection)
                frmActionExecutor.Show()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Action body: refuses a file whose extension CheckFileExtention flags, compresses it on the
    ''' server, then points the history for the media set id from the old path to the path
    ''' FileCompress returns.
    ''' </summary>
    Private Sub CompressBackupFile(ByVal objParam As Object)
        If CheckFileExtention(objParam.BackupFile.ToString) = True Then Throw New Exception("File is already compressed")
        Dim objSelectedBackupFile As SelectedBackupFile = CType(objParam, SelectedBackupFile)
        'CompressFile and get new filename
        Dim strNewFilePathAndName As String = CType(Servers(SelectedItem.ServerName), SQLServerBASE).Extended.FileCompress(objSelectedBackupFile.BackupFile)
        'Update backup file history
        CType(Servers(SelectedItem.ServerName), SQLServerBASE).UpdateBackupFileHistory(objSelectedBackupFile.MediaSetId, strNewFilePathAndName, objSelectedBackupFile.BackupFile)
    End Sub
    ''' <summary>
    ''' Takes the text after the last dot, or the whole name when there is none (LastIndexOf gives
    ''' -1, so Substring starts at 0), and reports True when it holds a lowercase c or e; the test
    ''' is case-sensitive. Example: "db.bak" gives "bak" and False.
    ''' </summary>
    Private Function CheckFileExtention(ByVal FileName As String) As Boolean
        Dim strFileExtention As String = FileName.Substring(FileName.LastIndexOf(".") + 1)
        If strFileExtention.Contains("c") Or strFileExtention.Contains("e") Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Mirrors CompressBackupFile: decompresses on the server and repoints the history to the
    ''' returned path, with no extension check beforehand.
    ''' </summary>
    Private Sub DecompressBackupFile(ByVal objParam As Object)
        Dim objSelectedBackupFile As SelectedBackupFile = CType(objParam, SelectedBackupFile)
        'DeCompressFile and get new filename
        Dim strNewFilePathAndName As String = CType(Servers(SelectedItem.ServerName), SQLServerBASE).Extended.FileDecompress(objSelectedBackupFile.BackupFile)
        'Update backup file history
        CType(Servers(SelectedItem.ServerName), SQLServerBASE).UpdateBackupFileHistory(objSelectedBackupFile.MediaSetId, strNewFilePathAndName, objSelectedBackupFile.BackupFile)
    End Sub
    ''' <summary>
    ''' Deletes the file on the server through Extended; the history rows are left as they are.
    ''' </summary>
    Private Sub DeletePhysicalFile(ByVal objParam As Object)
        Dim objSelectedBackupFile As SelectedBackupFile = CType(objParam, SelectedBackupFile)
        CType(Servers(SelectedItem.ServerName), SQLServerBASE).Extended.FileDelete(objSelectedBackupFile.BackupFile)
    End Sub
    ''' <summary>
    ''' Deletes the history for the media set id through the base server object, without the
    ''' SQLServerBASE cast the file actions use.
    ''' </summary>
    Private Sub DeleteBackupHistory(ByVal objParam As Object)
        Dim objSelectedBackupFile As SelectedBackupFile = CType(objParam, SelectedBackupFile)
        Servers(SelectedItem.ServerName).DeleteBackupHistory(objSelectedBackupFile.MediaSetId)
    End Sub
    Private Sub MoveBackupFile(ByVal objParam As Object)
        Dim objTransferBackupFile As TransferBackupFile = CType(objParam, TransferBackupFile)
        ' The new history path is the folder followed by GetFileName of the old path, so a folder
        ' typed or browsed without a final "\" gets one.
        Dim strDestination As String = objTransferBackupFile.Destination
        ' An empty destination makes Substring throw, so the action fails before any file moves.
        If strDestination.Substring(strDestination.Length - 1, 1) <> "\" Then strDestination &= "\"
        ' The file moves before the history changes; if FileMove throws, the history still names
        ' the old path.
        CType(Servers(SelectedItem.ServerName), SQLServerBASE).Extended.FileMove(objTransferBackupFile.BackupFile, strDestination)
        CType(Servers(SelectedItem.ServerName), SQLServerBASE).UpdateBackupFileHistory(objTransferBackupFile.MediaSetId, strDestination & EnterpriseModule.GetFileName(objTransferBackupFile.BackupFile), objTransferBackupFile.BackupFile)
    End Sub
    ''' <summary>
    ''' Copies only: the history keeps naming the original file, and the destination is passed as
    ''' chosen, with no backslash added.
    ''' </summary>
    Private Sub CopyBackupFile(ByVal objParam As Object)
        Dim objTransferBackupFile As TransferBackupFile = CType(objParam, TransferBackupFile)
        CType(Servers(SelectedItem.ServerName), SQLServerBASE).Extended.FileCopy(objTransferBackupFile.BackupFile, objTransferBackupFile.Destination)
    End Sub
    ''' <summary>
    ''' A destination ending in "\" is taken as a folder and the old file's name from GetFileName is
    ''' appended; any other text is taken as the complete new path. Example: "E:\Arch\" gets the
    ''' name added, while "E:\Arch\y.bak" is used as it stands. No file is touched.
    ''' </summary>
    Private Sub RedirectBackupHistory(ByVal objParam As Object)
        Dim objTransferBackupFile As TransferBackupFile = CType(objParam, TransferBackupFile)
        If objTransferBackupFile.Destination.Substring(objTransferBackupFile.Destination.Length - 1, 1) = "\" Then
            CType(Servers(SelectedItem.ServerName), SQLServerBASE).UpdateBackupFileHistory(objTransferBackupFile.MediaSetId, objTransferBackupFile.Destination & EnterpriseModule.GetFileName(objTransferBackupFile.BackupFile), objTransferBackupFile.BackupFile)
        Else
            CType(Servers(SelectedItem.ServerName), SQLServerBASE).UpdateBackupFileHistory(objTransferBackupFile.MediaSetId, objTransferBackupFile.Destination, objTransferBackupFile.BackupFile)
        End If
    End Sub
    ''' <summary>
    ''' Confirms, then queues a compress action per row and marks each row at once (image 2, dark
    ''' green, checked) before the actions run. A row whose media set id does not convert is logged
    ''' and skipped while the rest are still queued.
    ''' </summary>
    Private Sub ctxCompress_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxCompress.Click
        Try
            Dim strSelectedItemsString As String = ""
            Dim enuResult As DialogResult
            enuResult = CType(MsgBox("Compress the selected backup files?", MsgBoxStyle.YesNo), DialogResult)
            If enuResult = DialogResult.Yes Then
                Dim objActionCollection As New DynamicActionMethodCollection("Compress Backup Files", "Compress selected backup files", CType(My.Resources.Resource_Reports.ResourceManager.GetObject("disk_yellow"), Bitmap))

                For Each objListItem As ListViewItem In lstBackupList.SelectedItems
                    Try
                        objActionCollection.AddAction("Compress backup file (" & objListItem.SubItems(4).Text.ToString & ")", AddressOf CompressBackupFile, False, New SelectedBackupFile(objListItem.SubItems(4).Text.ToString, CInt(objListItem.SubItems(9).Text.ToString)))
                        objListItem.ImageIndex = 2
                        objListItem.ForeColor = Color.DarkGreen
                        objListItem.Checked = True
                    Catch ex As Exception
                        ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
                    End Try
                Next
                Dim frmActionExecutor As New DynamicActionForm(objActionCollection)
                frmActionExecutor.Show()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as compress, but clears the check mark on each queued row.
    ''' </summary>
    Private Sub ctxDecompress_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxDecompress.Click
        Try
            Dim strSelectedItemsString As String = ""
            Dim enuResult As DialogResult
            enuResult = CType(MsgBox("Decompress the selected backup files?", MsgBoxStyle.YesNo), DialogResult)
            If enuResult = DialogResult.Yes Then
                Dim objActionCollection As New DynamicActionMethodCollection("Decompress Backup Files", "Decompress selected backup files", CType(My.Resources.Resource_Reports.ResourceManager.GetObject("disk_green"), Bitmap))

                For Each objListItem As ListViewItem In lstBackupList.SelectedItems
                    Try
                        objActionCollection.AddAction("Decompress backup file (" & objListItem.SubItems(4).Text.ToString & ")", AddressOf DecompressBackupFile, False, New SelectedBackupFile(objListItem.SubItems(4).Text.ToString, CInt(objListItem.SubItems(9).Text.ToString)))
                        objListItem.ImageIndex = 2
                        objListItem.ForeColor = Color.DarkGreen
                        objListItem.Checked = False
                    Catch ex As Exception
                        ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
                    End Try
                Next
                Dim frmActionExecutor As New DynamicActionForm(objActionCollection)
                frmActionExecutor.Show()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Asks the relocation dialog for a target on the selected server; on cancel nothing is queued,
    ''' otherwise each row gets a copy action to the dialog's FinalLocation.
    ''' </summary>
    Private Sub ctxCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxCopy.Click
        Try
            Dim dlgBackupRelocation As New dlgBackupFileRelocation(SelectedItem.ServerName, dlgBackupFileRelocation.TransferTypeEnum.COPY, Nothing)
            dlgBackupRelocation.ShowDialog(Me)

            If dlgBackupRelocation.Cancelled = False Then
                Dim objActionCollection As New DynamicActionMethodCollection("Copy Backup Files", "Copy selected backup files", CType(My.Resources.Resource_Reports.ResourceManager.GetObject("disks"), Bitmap))

                For Each objListItem As ListViewItem In lstBackupList.SelectedItems
                    objActionCollection.AddAction("Copy backup file '" & objListItem.SubItems(4).Text.ToString & "' to '" & dlgBackupRelocation.FinalLocation & "'", AddressOf CopyBackupFile, False, New TransferBackupFile(objListItem.SubItems(4).Text.ToString, dlgBackupRelocation.FinalLocation, CInt(objListItem.SubItems(9).Text.ToString)))
                Next
                Dim frmActionExecutor As New DynamicActionForm(objActionCollection)
                frmActionExecutor.Show()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Confirms first, then asks for the target folder, and queues one MoveBackupFile action per
    ''' row, which moves the file and updates its history.
    ''' </summary>
    Private Sub ctxMoveFileAndHistory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxMoveFileAndHistory.Click
        Try
            Dim enuResult As DialogResult
            enuResult = CType(MsgBox("Are you sure you wish to move the selected backup files?" & ControlChars.NewLine & "(Related backup files history will also be moved to the new location)", MsgBoxStyle.YesNo), DialogResult)
            If enuResult = DialogResult.Yes Then
                Dim dlgBackupRelocation As New dlgBackupFileRelocation(SelectedItem.ServerName, dlgBackupFileRelocation.TransferTypeEnum.MOVE, Nothing)
                dlgBackupRelocation.ShowDialog(Me)

                If dlgBackupRelocation.Cancelled = False Then
                    Dim objActionCollection As New DynamicActionMethodCollection("Move Backup Files", "Move selected backup files to new location", CType(My.Resources.Resource_Reports.ResourceManager.GetObject("document_into"), Bitmap))

                    For Each objListItem As ListViewItem In lstBackupList.SelectedItems
                        objActionCollection.AddAction("Move backup file '" & objListItem.SubItems(4).Text.ToString & "' to '" & dlgBackupRelocation.FinalLocation & "'", AddressOf MoveBackupFile, False, New TransferBackupFile(objListItem.SubItems(4).Text.ToString, dlgBackupRelocation.FinalLocation, CInt(objListItem.SubItems(9).Text.ToString)))
                    Next
                    Dim frmActionExecutor As New DynamicActionForm(objActionCollection)
                    frmActionExecutor.Show()
                End If
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private Sub ctxMoveHistoryOnly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxMoveHistoryOnly.Click
        Try
            ' In this mode the dialog receives the selected rows as well as the server name.
            Dim dlgBackupRelocation As New dlgBackupFileRelocation(SelectedItem.ServerName, dlgBackupFileRelocation.TransferTypeEnum.HISTORY, lstBackupList.SelectedItems)
            dlgBackupRelocation.ShowDialog(Me)

            If dlgBackupRelocation.Cancelled = False Then
                Dim objActionCollection As New DynamicActionMethodCollection("Move Backup History", "Redirect backup files history", CType(My.Resources.Resource_Reports.ResourceManager.GetObject("document_into"), Bitmap))

                For Each objListItem As ListViewItem In lstBackupList.SelectedItems
                    ' The description reads the file text through the clmBackupFile column key,
                    ' while the parameter reads sub-item 4.
                    objActionCollection.AddAction("Redirecting backup file history '" & objListItem.SubItems(lstBackupList.Columns.IndexOfKey("clmBackupFile")).Text.ToString & "' to '" & dlgBackupRelocation.FinalLocation & "'", AddressOf RedirectBackupHistory, False, New TransferBackupFile(objListItem.SubItems(4).Text.ToString, dlgBackupRelocation.FinalLocation, CInt(objListItem.SubItems(9).Text.ToString)))

                Next
                Dim frmActionExecutor As New DynamicActionForm(objActionCollection)
                frmActionExecutor.Show()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Handles both the check box and the combo. The combo text DATA, LOG or DIFFERENTIAL maps to
    ''' D, L or I; any other text, or no selection (ToString on Nothing throws), gives an empty
    ''' code, which means no type filter. After Load, the combo text is saved to settings and a new
    ''' load starts.
    ''' </summary>
    Private Sub chkFilterType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFilterType.CheckedChanged, cmbFilterType.SelectedIndexChanged
        Try
            cmbFilterType.Enabled = chkFilterType.Checked
            Select Case cmbFilterType.SelectedItem.ToString
                Case "DATA"
                    m_strBackupFilterType = "D"
                Case "LOG"
                    m_strBackupFilterType = "L"
                Case "DIFFERENTIAL"
                    m_strBackupFilterType = "I"
                Case Else
                    m_strBackupFilterType = ""
            End Select
        Catch ex As Exception
            m_strBackupFilterType = ""
        End Try
        If m_bolLoading = False Then
            Try
                My.Settings.DatabaseBackupHistoryFilterType = CType(cmbFilterType.SelectedItem, String)
                My.Settings.Save()
            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            End Try
            Me.RefreshValues(SelectedItem, DestinationServerName)
        End If
        UpdateFilterDescription()
    End Sub
    ''' <summary>
    ''' Enables the count box with its check box; after Load any change of either starts a new load.
    ''' </summary>
    Private Sub chkFilterNumber_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFilterNumber.CheckedChanged, numFilterNumber.ValueChanged
        numFilterNumber.Enabled = chkFilterNumber.Checked
        If m_bolLoading = False Then
            Me.RefreshValues(SelectedItem, DestinationServerName)
        End If
        UpdateFilterDescription()
    End Sub
    ''' <summary>
    ''' After Load each date change starts a load, so stepping the picker through several values
    ''' starts several loads, each superseding the last through the token.
    ''' </summary>
    Private Sub chkFilterDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFilterDate.CheckedChanged, dtmFilterDate.ValueChanged
        dtmFilterDate.Enabled = chkFilterDate.Checked
        If m_bolLoading = False Then
            Me.RefreshValues(SelectedItem, DestinationServerName)
        End If
        UpdateFilterDescription()
    End Sub
    ''' <summary>
    ''' Returns the list view control itself, so callers can read its selected items.
    ''' </summary>
    Public Function lstSelectedItem() As ListView
        Try
            Return lstBackupList
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            Return Nothing
        End Try
    End Function
    Private Sub lstBackupList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstBackupList.SelectedIndexChanged
        ' Passes list selection changes on to the host as ListSelectedIndexChange.
        RaiseEvent ListSelectedIndexChange(sender, e)
    End Sub
    ''' <summary>
    ''' Restores the saved type filter if the combo offers that text. Setting SelectedItem raises
    ''' the type handler, but m_bolLoading is True, so nothing is saved or loaded; the Finally then
    ''' clears the flag so later user changes do both.
    ''' </summary>
    Private Sub usrMcDbBackup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            m_bolLoading = True
            If cmbFilterType.Items.Contains(My.Settings.DatabaseBackupHistoryFilterType) Then
                cmbFilterType.SelectedItem = My.Settings.DatabaseBackupHistoryFilterType
            End If
            grpFilter.Height = 17
            UpdateFilterDescription()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Finally
            m_bolLoading = False
        End Try
    End Sub
    ''' <summary>
    ''' Builds the group title from the active filters and the current row count. Example: with the
    ''' date and count filters on, it reads "FILTER: Newer than &lt;date&gt;, Last 10 items". Any
    ''' error while building falls back to "FILTER: NONE".
    ''' </summary>
    Private Sub UpdateFilterDescription()
        Dim strDescription As String = ""
        Try
            If chkFilterDate.Checked Then
                strDescription &= "Newer than " & dtmFilterDate.Value.ToShortDateString
            End If
            If chkFilterNumber.Checked Then
                If strDescription <> "" Then strDescription &= ", "
                strDescription &= "Last " & numFilterNumber.Value.ToString & " items"
            End If
            If chkFilterType.Checked Then
                If strDescription <> "" Then strDescription &= ", "
                strDescription &= "Only " & cmbFilterType.SelectedItem.ToString & " backup files"
            End If
            If strDescription = "" Then
                strDescription = "FILTER: NONE"
            Else
                strDescription = "FILTER: " & strDescription
            End If
        Catch ex As Exception
            strDescription = "FILTER: NONE"
        End Try
        'update Groupbox tital
        Try
            ' "<<<" marks an expanded, auto-sized group and ">>>" a collapsed one.
            If grpFilter.AutoSize Then
                grpFilter.Text = "[" & strDescription & "]" & " Displaying " & lstBackupList.Items.Count.ToString & " items" & " <<<"
            Else
                grpFilter.Text = "[" & strDescription & "]" & " Displaying " & lstBackupList.Items.Count.ToString & " items" & " >>>"
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Clicking the group toggles between auto-sized and collapsed to a 16-pixel strip, then
    ''' rewrites the title so its arrow matches.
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
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Aborts the thread and drops the reference. The token is left unchanged, so the aborted load
    ''' still passes its Finally check and hides the picture.
    ''' </summary>
    Public Sub Close()
        Try
            If Not m_trdValues Is Nothing Then
                ' The thread field is per instance, so this aborts the most recent load started by
                ' this instance.
                m_trdValues.Abort()
                m_trdValues = Nothing
            End If
        Catch ex As Exception
            'Ignore
        End Try
    End Sub

End Class
