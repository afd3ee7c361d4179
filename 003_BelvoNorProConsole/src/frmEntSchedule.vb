' Lists the SQL Agent jobs of the servers, groups and databases chosen in the global server tree,
' colours and filters them by state, name and description, and runs job commands on the selected
' rows. Loading runs off the page's thread: ManualRefresh starts a thread on ManualRefreshAsync,
' which collects the jobs, removes rows whose job is gone, and then passes each job to VerifyJob
' to add, update or drop its row. An optional loop thread calls ManualRefresh at the interval
' picked in the combo. UpdateFilters copies the filter check boxes into fields that VerifyJob and
' UpdateFilterText read. Filter choices, column order and the interval are kept in My.Settings.
Imports System.Reflection
Imports System.Windows.Forms

Public Class frmEntSchedule
    Inherits BelvoNor.Pro.Console.frmMdiBaseForm 'this is required to be able to refresh all the datagrids if the preferences is changed

    ''' <summary>
    ''' Thread running the AutomaticRefresh loop. StartAutomaticRefresh aborts and replaces it, and
    ''' StopAutomaticRefresh aborts it and sets it to Nothing.
    ''' </summary>
    Private m_trdAutomaticRefresh As Threading.Thread
    ''' <summary>
    ''' Pause in milliseconds between automatic passes. The interval combo sets it to 1000, 5000,
    ''' 15000 or 30000 before it starts the loop.
    ''' </summary>
    Private m_intAutomaticRefreshInterval As Integer = 5000 'default
    ''' <summary>
    ''' Loop condition for AutomaticRefresh. StartAutomaticRefresh sets it before starting the
    ''' thread, and StopAutomaticRefresh clears it before aborting that thread.
    ''' </summary>
    Private m_bolAutomaticRefresh As Boolean = False

    ''' <summary>
    ''' Thread running ManualRefreshAsync. ManualRefresh aborts the previous one before it starts a
    ''' new one, and StopAutomaticRefresh aborts it too.
    ''' </summary>
    Private m_trdManualRefresh As Threading.Thread

    ''' <summary>
    ''' Sort direction for the next column click. Each click flips it whatever column was clicked,
    ''' so the first click after loading sorts descending.
    ''' </summary>
    Private m_enuSortOrder As EnterpriseModule.ListViewSorter.SortOrderEnum = EnterpriseModule.ListViewSorter.SortOrderEnum.ASC

    Private m_bolShowAll As Boolean = False
    ''' <summary>
    ''' True while a ManualRefreshAsync pass runs. ManualRefresh and AutomaticRefresh read it to
    ''' skip starting a pass, and StopAutomaticRefresh clears it after aborting the threads so a
    ''' later refresh is not blocked.
    ''' </summary>
    Private m_bolCurrentlyRefreshing As Boolean = False

    ''' <summary>
    ''' The five interval texts fill the combo and are the values saved to and restored from
    ''' ScheduledOperationsAutoRefresh. A stored text that matches none of them selects nothing. The
    ''' disabled text also doubles as the DISABLED status label in UpdateFilterText.
    ''' </summary>
    Private Const c_strInterval_disabled As String = "DISABLED"
    Private Const c_strInterval_1second As String = "1 Second"
    Private Const c_strInterval_5seconds As String = "5 Seconds"
    Private Const c_strInterval_15seconds As String = "15 Seconds"
    Private Const c_strInterval_30seconds As String = "30 Seconds"

    Public Sub New()
        InitializeComponent()

        ' Turns off the cross-thread check for every control. The background refresh threads still
        ' read lstJobs directly; their changes to lstJobs and grpFilter are handed to the page's
        ' thread.
        Control.CheckForIllegalCrossThreadCalls = False
        ' UpdateFilterText and grpFilter_Click treat 123 as the opened filter panel and any other
        ' height as closed, so the page starts with the panel closed.
        Me.grpFilter.Height = 16
        ' Column order and filter check states are restored before the filters are read, so the
        ' first refresh uses the saved choices.
        LoadJobListViewOrder()
        LoadFilterSettings()
        ' These handlers are called directly so each filter's controls are enabled to match its
        ' master check box. The name and description handlers also blank their text boxes, so no
        ' text filter survives from the designer.
        chkFilterJobStatus_CheckedChanged(Me, Nothing)
        chkFilterJobName_CheckedChanged(Me, Nothing)
        chkFilterJobDesc_CheckedChanged(Me, Nothing)
        ' Copies the restored check boxes into the filter fields that VerifyJob reads during the
        ' first refresh.
        UpdateFilters()

        AddHandler ctxStartJob.Click, AddressOf ctxStartJob_Click
        AddHandler ctxStopJob.Click, AddressOf ctxStopJob_Click
        AddHandler ctxDisableJob.Click, AddressOf ctxDisableJob_Click
        AddHandler ctxEnableJob.Click, AddressOf ctxEnableJob_Click
        AddHandler ctxDeleteJob.Click, AddressOf ctxDeleteJob_Click
    End Sub


#Region "Main Refresh Routine"
    ''' <summary>
    ''' Lock that lets only one ManualRefreshAsync pass run at a time across the manual and
    ''' automatic threads.
    ''' </summary>
    Private m_objManualRefreshAsyncLock As New Object

    ''' <summary>
    ''' The app was getting strange "busy" gets both on app thread and "Forms.Animated" 
    ''' Sometimes the gets would interfer the app thread causing the screen to sometimes go blank
    ''' It was a co-incidence that the guys were working to restore "previous screen" while on this 
    ''' thread. Found out that this condition was possibly causing a "looping" effect that 
    ''' WOULD EVENTUALLY CRASH THE APP(cos of recursive call). To slow down the backing effect
    ''' wrap the sub in thread.synclock
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ManualRefreshAsync()
        'changed this into a sync lock, to solve the multithreading problem
        SyncLock m_objManualRefreshAsyncLock
            ' A hidden page loads nothing. frmEntSchedule_VisibleChanged reloads it when it is
            ' shown again.
            If Not Me.Visible Then Exit Sub

            ' SyncLock lets the thread that already holds the lock enter again, so this flag is
            ' what stops a nested call on that same thread from starting a second pass.
            If m_bolCurrentlyRefreshing Then Exit Sub

            Try
                ' Cleared in the Finally below, which also runs when the Exit Sub in the add loop
                ' leaves early.
                m_bolCurrentlyRefreshing = True

                'if the list is empty, we do not have to do any maintenance, just ADD the items into the list
                Dim bolIsListEmpty As Boolean = (Me.lstJobs.Items.Count = 0)

                'get the complete list of jobs belonging to the current server tree selection
                Dim objSqlJobCollection As New BelvoNor.Engine.Base.SqlJobCollection

                ' Each tree selection is a group, a server or a database. An error on one
                ' selection is logged, and the remaining selections are still collected.
                For Each objTreeSelection As TreeSelection In GlobalTreeServer.SelectedItems
                    Try
                        Select Case objTreeSelection.SelectionType
                            Case TreeSelection.TreeSelectionTypeEnum.Group
                                ' A group expands to its server nodes, found by node text in
                                ' Servers. A server that fails is logged and skipped, so the other
                                ' servers of the group still load.
                                For Each objtreenode As Windows.Forms.TreeNode In GlobalTreeServer(objTreeSelection.GroupName)
                                    Try
                                        ' Disconnected servers add no jobs, so their rows are
                                        ' removed by the pass below.
                                        If Servers(objtreenode.Text).IsConnected Then
                                            For Each objSqlJob As BelvoNor.Engine.Base.SqlJob In Servers(objtreenode.Text).Agent.SqlJobs
                                                ' Checking by server and job name means a server
                                                ' reached through several selections, such as a
                                                ' group and the server itself, adds each job once.
                                                If objSqlJobCollection.Job(objtreenode.Text, objSqlJob.Name) Is Nothing Then objSqlJobCollection.Add(objSqlJob)
                                            Next
                                        End If
                                    Catch eX As Exception
                                        'do nothing as we do not want the list to hang
                                        ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
                                    End Try
                                Next

                            Case TreeSelection.TreeSelectionTypeEnum.Server
                                If Servers(objTreeSelection.ServerName).IsConnected Then
                                    For Each objSqlJob As BelvoNor.Engine.Base.SqlJob In Servers(objTreeSelection.ServerName).Agent.SqlJobs
                                        If objSqlJobCollection.Job(objTreeSelection.ServerName, objSqlJob.Name) Is Nothing Then objSqlJobCollection.Add(objSqlJob)
                                    Next
                                End If

                            Case TreeSelection.TreeSelectionTypeEnum.Database
                                ' A database selection adds only the jobs Agent.SqlJobsDatabase
                                ' returns for that database. It needs the server to be connected
                                ' and to list the database.
                                If Servers(objTreeSelection.ServerName).IsConnected AndAlso Servers(objTreeSelection.ServerName).Databases.ContainsKey(objTreeSelection.DatabaseName) Then
                                    For Each objSqlJob As BelvoNor.Engine.Base.SqlJob In Servers(objTreeSelection.ServerName).Agent.SqlJobsDatabase(objTreeSelection.DatabaseName)
                                        ' No duplicate check here. A job also collected through
                                        ' its server reaches VerifyJob twice, and the second call
                                        ' finds the row by key and updates it instead of adding
                                        ' another.
                                        objSqlJobCollection.Add(objSqlJob)
                                    Next
                                End If

                        End Select
                    Catch eX As Exception
                        'do nothing as we do not want the list to hang
                        ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
                    End Try
                Next

                If Not objSqlJobCollection Is Nothing Then
                    'modify and remove items
                    ' Over a copy, taken on the page's thread: Mono's ListView enumerates the live list,
                    ' and removing an item there skips the one after it.
                    For Each item As ListViewItem In CType(Me.lstJobs.Invoke(New Func(Of ListViewItem())(Function() Me.lstJobs.Items.Cast(Of ListViewItem).ToArray())), ListViewItem())
                        ' A row stays only if its server and job name pair is still in the fresh
                        ' collection. Sub-items are found through Columns.IndexOfKey, which gives
                        ' the column's position in the Columns collection, not its on-screen
                        ' DisplayIndex, so dragged columns do not change the lookup.
                        If objSqlJobCollection.Job(item.SubItems(Me.lstJobs.Columns.IndexOfKey("clmServerName")).Text, item.SubItems(Me.lstJobs.Columns.IndexOfKey("clmJobName")).Text) Is Nothing Then
                            Try
                                ' Invoke runs the call on the page's thread and waits, so the row
                                ' is gone before the loop moves on.
                                Me.lstJobs.Invoke(New MethodInvoker(AddressOf Me.lstJobs.SuspendLayout))
                                Me.lstJobs.Invoke(New Action(Of ListViewItem)(AddressOf Me.lstJobs.Items.Remove), item)

                            Catch ex As Exception
                                ' A failed removal is logged, and the loop goes on to the next
                                ' row.
                                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
                                'do nothing just go to next, means job no longer exist
                            Finally
                                ' Posted, not waited for: a page that aborts this thread waits for
                                ' its Finally to end.
                                Me.lstJobs.BeginInvoke(New MethodInvoker(AddressOf Me.lstJobs.ResumeLayout))
                            End Try
                        End If
                        ' Rewrites the header after each row so its item count follows the
                        ' removals as they happen.
                        UpdateFilterText()
                    Next

                    'add items
                    For Each objJob As BelvoNor.Engine.Base.SqlJob In objSqlJobCollection
                        ' Stops the pass if the page was hidden during it. The Finally still
                        ' clears the refreshing flag.
                        If Not Me.Visible Then Exit Sub
                        ' VerifyJob hands itself to the page's thread, so the new or changed row
                        ' is in the list before the next job is checked.
                        VerifyJob(objJob)
                        UpdateFilterText()
                    Next

                End If
            Catch exMain As Exception
                'sometimes the timer cuts loose and cause the app to hang
                'the only workaround is just ignore the error
                'and exit

            Finally
                ' Clearing the flag in Finally lets the next manual or automatic pass start after
                ' an error or an early exit.
                m_bolCurrentlyRefreshing = False
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Held while one row is built, updated or removed.
    ''' </summary>
    Private m_objVerifyJobLock As New Object
    ''' <summary>
    ''' Adds, updates or removes the row for one job, keyed by server and job name. For example,
    ''' server SQL1 and job Backup give the key "SQL1_Backup". The job's state picks the row's icon
    ''' and colour and whether it passes the status filter, and the name and description filters can
    ''' then only hide it.
    ''' </summary>
    Private Sub VerifyJob(ByVal objJob As BelvoNor.Engine.Base.SqlJob)
        ' The list belongs to the page's thread: a call from a refresh thread is handed to it
        ' (Mono's ListView leaves rows added from another thread undrawn). The list itself is
        ' asked: under Mono the page answers False until its own window is made, and the first
        ' refresh starts while it is being made.
        If Me.lstJobs.InvokeRequired Then
            ' Invoke blocks the refresh thread until the page's thread has handled this job.
            Me.lstJobs.Invoke(New Action(Of BelvoNor.Engine.Base.SqlJob)(AddressOf VerifyJob), objJob)
            Return
        End If
        SyncLock m_objVerifyJobLock
            Try
                Dim strKey As String = objJob.ServerName & "_" & objJob.Name
                Dim lstItem As ListViewItem = Nothing
                ' The visibility flag starts True when any status is shown or either text filter
                ' is empty. The branches below can only set it False. For example, with every
                ' status shown and a name filter of "load", a job named "Nightly Load" stays True,
                ' while a job named "Backup" turns False and gets no row.
                Dim bolCondition As Boolean = (Me.m_bolFilterShowStatusDisabled Or Me.m_bolFilterShowStatusFailed Or Me.m_bolFilterShowStatusNeverRun Or Me.m_bolFilterShowStatusRunning Or Me.m_bolFilterShowStatusSucceeded Or Me.m_strFilterJobName = "" _
                    Or Me.m_strFilterJobDesc = "")

                ' Items(key) searches by the item Name set below. Nothing means this job has no
                ' row yet.
                If lstJobs.Items(strKey) Is Nothing Then
                    lstItem = New ListViewItem
                    lstItem.Name = strKey

                    ' A disabled job gets the disabled look and the disabled filter whatever its
                    ' run state.
                    If objJob.Enabled Then
                        Select Case objJob.CurrentExecutionStatus
                            ' The states that SqlJob.CurrentlyRunning counts as running get the
                            ' running icon and colour; an idle job shows its last outcome.
                            Case BelvoNor.Engine.Base.SqlJob.SqlJobRunStatusEnum.Executing, BelvoNor.Engine.Base.SqlJob.SqlJobRunStatusEnum.BetweenRetries, BelvoNor.Engine.Base.SqlJob.SqlJobRunStatusEnum.PerformingCompletionAction
                                If Not Me.m_bolFilterShowStatusRunning Then bolCondition = False
                                lstItem.ImageKey = "running"
                                lstItem.BackColor = Color.LightYellow
                            Case Else
                                ' An enabled job that is not running is judged by its last
                                ' outcome. Any outcome other than failed or succeeded is shown and
                                ' filtered as never run.
                                Select Case objJob.LastRunOutcome
                                    Case BelvoNor.Engine.Base.SqlJob.SqlJobLastRunOutcomeEnum.failed
                                        If Not Me.m_bolFilterShowStatusFailed Then bolCondition = False
                                        lstItem.ImageKey = "failed"
                                        lstItem.BackColor = Color.MistyRose
                                    Case BelvoNor.Engine.Base.SqlJob.SqlJobLastRunOutcomeEnum.succeeded
                                        If Not Me.m_bolFilterShowStatusSucceeded Then bolCondition = False
                                        lstItem.ImageKey = "succeeded"
                                        lstItem.BackColor = Color.Honeydew
                                    Case Else
                                        If Not Me.m_bolFilterShowStatusNeverRun Then bolCondition = False
                                        lstItem.ImageKey = "never"
                                        lstItem.BackColor = Color.Transparent
                                End Select
                        End Select
                    Else
                        If Not Me.m_bolFilterShowStatusDisabled Then bolCondition = False
                        lstItem.ImageKey = "disabled"
                        lstItem.BackColor = Color.LightGray
                    End If

                    ' The name test is a case-insensitive substring match. It runs only while the
                    ' row is still visible, so it can hide a row but never bring one back.
                    If bolCondition AndAlso Me.m_strFilterJobName <> "" Then
                        If objJob.Name.ToString.ToLower.Contains(Me.m_strFilterJobName.ToLower) Then
                            bolCondition = True
                        Else
                            bolCondition = False
                        End If
                    End If

                    If bolCondition AndAlso Me.m_strFilterJobDesc <> "" Then
                        If objJob.Description.ToString.ToLower.Contains(Me.m_strFilterJobDesc.ToLower) Then
                            bolCondition = True
                        Else
                            bolCondition = False
                        End If
                    End If

                    ' A job that fails the filter gets no row now, and each later pass checks it
                    ' again.
                    If bolCondition Then
                        ' The sub-items are added in Columns order after the item's own text,
                        ' which sits under the status column at index 0. This order must match the
                        ' Columns collection for the IndexOfKey lookups here and elsewhere to
                        ' reach the right cell.
                        lstItem.SubItems.Add(objJob.ServerName)
                        lstItem.SubItems.Add(objJob.StepDatabasesName)
                        lstItem.SubItems.Add(objJob.Name)
                        lstItem.SubItems.Add(objJob.Description)
                        lstItem.SubItems.Add(objJob.LastJobOutcome)
                        lstItem.SubItems.Add(objJob.LastRun)
                        lstItem.SubItems.Add(objJob.NextRun)
                        ' Paired with the ResumeLayout in the Finally below.
                        Me.lstJobs.SuspendLayout()
                        lstJobs.Items.Add(lstItem)
                    End If

                Else
                    ' For an existing row the same state and filter checks run. Icon, colour and
                    ' each cell are written only when the value differs from what the row already
                    ' holds.
                    lstItem = lstJobs.Items(strKey)

                    If objJob.Enabled Then
                        Select Case objJob.CurrentExecutionStatus
                            Case BelvoNor.Engine.Base.SqlJob.SqlJobRunStatusEnum.Executing, BelvoNor.Engine.Base.SqlJob.SqlJobRunStatusEnum.BetweenRetries, BelvoNor.Engine.Base.SqlJob.SqlJobRunStatusEnum.PerformingCompletionAction
                                If Not Me.m_bolFilterShowStatusRunning Then bolCondition = False
                                If lstItem.ImageKey <> "running" Then lstItem.ImageKey = "running"
                                If lstItem.BackColor <> Color.LightYellow Then lstItem.BackColor = Color.LightYellow
                            Case Else
                                Select Case objJob.LastRunOutcome
                                    Case BelvoNor.Engine.Base.SqlJob.SqlJobLastRunOutcomeEnum.failed
                                        If Not Me.m_bolFilterShowStatusFailed Then bolCondition = False
                                        If lstItem.ImageKey <> "failed" Then lstItem.ImageKey = "failed"
                                        If lstItem.BackColor <> Color.MistyRose Then lstItem.BackColor = Color.MistyRose
                                    Case BelvoNor.Engine.Base.SqlJob.SqlJobLastRunOutcomeEnum.succeeded
                                        If Not Me.m_bolFilterShowStatusSucceeded Then bolCondition = False
                                        If lstItem.ImageKey <> "succeeded" Then lstItem.ImageKey = "succeeded"
                                        If lstItem.BackColor <> Color.Honeydew Then lstItem.BackColor = Color.Honeydew
                                    Case Else
                                        If Not Me.m_bolFilterShowStatusNeverRun Then bolCondition = False
                                        If lstItem.ImageKey <> "never" Then lstItem.ImageKey = "never"
                                        If lstItem.BackColor <> Color.Transparent Then lstItem.BackColor = Color.Transparent
                                End Select
                        End Select
                    Else
                        If Not Me.m_bolFilterShowStatusDisabled Then bolCondition = False
                        If lstItem.ImageKey <> "disabled" Then lstItem.ImageKey = "disabled"
                        If lstItem.BackColor <> Color.LightGray Then lstItem.BackColor = Color.LightGray
                    End If

                    If bolCondition AndAlso Me.m_strFilterJobName <> "" Then
                        If objJob.Name.ToString.ToLower.Contains(Me.m_strFilterJobName.ToLower) Then
                            bolCondition = True
                        Else
                            bolCondition = False
                        End If
                    End If

                    If bolCondition AndAlso Me.m_strFilterJobDesc <> "" Then
                        If objJob.Description.ToLower.ToLower.Contains(Me.m_strFilterJobDesc.ToLower) Then
                            bolCondition = True
                        Else
                            bolCondition = False
                        End If
                    End If

                    ' A row that no longer passes after a state change or new filter is removed. A
                    ' later pass adds it back if it matches again.
                    If Not bolCondition Then
                        Me.lstJobs.Items.Remove(lstItem)
                    Else
                        ' Each cell is found by column key, so this update works whatever the
                        ' display order of the columns.
                        If lstItem.SubItems(Me.lstJobs.Columns.IndexOfKey("clmServerName")).Text <> objJob.ServerName Then
                            lstItem.SubItems(Me.lstJobs.Columns.IndexOfKey("clmServerName")).Text = objJob.ServerName
                        End If

                        If lstItem.SubItems(Me.lstJobs.Columns.IndexOfKey("clmDatabaseName")).Text <> objJob.StepDatabasesName Then
                            lstItem.SubItems(Me.lstJobs.Columns.IndexOfKey("clmDatabaseName")).Text = objJob.StepDatabasesName
                        End If

                        If lstItem.SubItems(Me.lstJobs.Columns.IndexOfKey("clmJobName")).Text <> objJob.Name Then
                            lstItem.SubItems(Me.lstJobs.Columns.IndexOfKey("clmJobName")).Text = objJob.Name
                        End If

                        If lstItem.SubItems(Me.lstJobs.Columns.IndexOfKey("clmJobDesc")).Text <> objJob.Description Then
                            lstItem.SubItems(Me.lstJobs.Columns.IndexOfKey("clmJobDesc")).Text = objJob.Description
                        End If

                        If lstItem.SubItems(Me.lstJobs.Columns.IndexOfKey("clmLastOutcome")).Text <> objJob.LastJobOutcome Then
                            lstItem.SubItems(Me.lstJobs.Columns.IndexOfKey("clmLastOutcome")).Text = objJob.LastJobOutcome
                        End If

                        If lstItem.SubItems(Me.lstJobs.Columns.IndexOfKey("clmLastRunDate")).Text <> objJob.LastRun Then
                            lstItem.SubItems(Me.lstJobs.Columns.IndexOfKey("clmLastRunDate")).Text = objJob.LastRun
                        End If

                        If lstItem.SubItems(Me.lstJobs.Columns.IndexOfKey("clmNextRunDate")).Text <> objJob.NextRun Then
                            lstItem.SubItems(Me.lstJobs.Columns.IndexOfKey("clmNextRunDate")).Text = objJob.NextRun
                        End If
                    End If
                End If

            Catch eX As Exception
                ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Finally
                Try
                    ' ResumeLayout runs on every path, including those that did no SuspendLayout.
                    ' Any error it throws is swallowed.
                    Me.lstJobs.ResumeLayout()

                Catch ex As Exception
                    'do nothing just go to next, means job no longer exist
                End Try
            End Try
        End SyncLock
    End Sub
#End Region

#Region "Filters"
    ''' <summary>
    ''' The status filters start True, so every status is shown until UpdateFilters copies the check
    ''' boxes in.
    ''' </summary>
    Private m_bolFilterShowStatusDisabled As Boolean = True
    Private m_bolFilterShowStatusNeverRun As Boolean = True
    Private m_bolFilterShowStatusSucceeded As Boolean = True
    Private m_bolFilterShowStatusRunning As Boolean = True
    Private m_bolFilterShowStatusFailed As Boolean = True

    ''' <summary>
    ''' An empty string means no text filter. UpdateFilters stores the trimmed box text only when
    ''' the matching master check box is on.
    ''' </summary>
    Private m_strFilterJobName As String = ""
    Private m_strFilterJobDesc As String = ""

    ''' <summary>
    ''' Restores only the five status check boxes. The master check boxes and filter texts are not
    ''' read from settings.
    ''' </summary>
    Private Sub LoadFilterSettings()
        Try
            Me.chkFilterStatusDisabled.Checked = My.Settings.ScheduledFilterDisabled
            Me.chkFilterStatusNeverRun.Checked = My.Settings.ScheduledFilterNeverRun
            Me.chkFilterStatusSucceeded.Checked = My.Settings.ScheduledFilterSucceeded
            Me.chkFilterStatusRunning.Checked = My.Settings.ScheduledFilterRunning
            Me.chkFilterStatusFailed.Checked = My.Settings.ScheduledFilterFailed

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the five status check boxes back to settings and saves them.
    ''' frmEntSchedule_FormClosing calls it.
    ''' </summary>
    Private Sub SaveFilterSettings()
        Try
            My.Settings.ScheduledFilterDisabled = Me.chkFilterStatusDisabled.Checked
            My.Settings.ScheduledFilterNeverRun = Me.chkFilterStatusNeverRun.Checked
            My.Settings.ScheduledFilterSucceeded = Me.chkFilterStatusSucceeded.Checked
            My.Settings.ScheduledFilterRunning = Me.chkFilterStatusRunning.Checked
            My.Settings.ScheduledFilterFailed = Me.chkFilterStatusFailed.Checked
            My.Settings.Save()

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub


#End Region

#Region "Automatic Refresh"

    ''' <summary>
    ''' Any running loop thread is aborted first so one loop runs at a time. The flag is set before
    ''' Start so the new loop does not exit on its first test.
    ''' </summary>
    Private Sub StartAutomaticRefresh()
        'Started the timer which will refresh the data every X seconds
        Try
            If m_trdAutomaticRefresh IsNot Nothing Then
                m_trdAutomaticRefresh.Abort()
                m_trdAutomaticRefresh = Nothing
            End If

            m_bolAutomaticRefresh = True
            m_trdAutomaticRefresh = New Threading.Thread(AddressOf AutomaticRefresh)
            m_trdAutomaticRefresh.Start()
        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Each pass only starts a refresh thread through ManualRefresh, so the loop does not wait for
    ''' the load to finish. It skips a pass while one is running or the page is hidden, then sleeps.
    ''' With the 5 seconds choice it checks, sleeps 5000 ms and checks again.
    ''' </summary>
    Private Sub AutomaticRefresh()
        Try
            While m_bolAutomaticRefresh
                If Not m_bolCurrentlyRefreshing Then If Me.Visible Then ManualRefresh()

                'for this kind of sleep, this would only affect this thread, the rest would continue refreshing
                Threading.Thread.Sleep(m_intAutomaticRefreshInterval)
            End While
        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the loop flag, aborts both threads and resets the refreshing flag. Each step sits in
    ''' one Try, so an error stops the steps after it.
    ''' </summary>
    Private Sub StopAutomaticRefresh()
        Try
            m_bolAutomaticRefresh = False
            If m_trdAutomaticRefresh IsNot Nothing Then
                m_trdAutomaticRefresh.Abort()
                m_trdAutomaticRefresh = Nothing
            End If
            If m_trdManualRefresh IsNot Nothing Then
                m_trdManualRefresh.Abort()
                m_trdManualRefresh = Nothing
            End If

            m_bolCurrentlyRefreshing = False
        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Returns while a pass is running. Otherwise it drops the previous thread and starts
    ''' ManualRefreshAsync on a new one, so the page's thread is not held while servers are queried.
    ''' </summary>
    Private Sub ManualRefresh()
        If m_bolCurrentlyRefreshing Then Exit Sub

        Try
            If m_trdManualRefresh IsNot Nothing Then
                m_trdManualRefresh.Abort()
                m_trdManualRefresh = Nothing
            End If
            m_trdManualRefresh = New Threading.Thread(AddressOf ManualRefreshAsync)
            m_trdManualRefresh.Start()

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub mnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRefresh.Click
        Try
            ' The refreshing check in ManualRefresh means a click during a running pass does
            ' nothing.
            ManualRefresh()

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Selecting "DISABLED" stops the loop. Each interval text sets the pause and restarts the loop
    ''' with it. An item that matches none of these changes nothing. The choice is saved either way.
    ''' </summary>
    Private Sub mnuAutoRefreshCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoRefreshCombo.SelectedIndexChanged
        Try
            Dim strValue As String = Me.mnuAutoRefreshCombo.SelectedItem

            Select Case strValue
                Case c_strInterval_disabled
                    StopAutomaticRefresh()
                Case c_strInterval_1second
                    m_intAutomaticRefreshInterval = 1000
                    StartAutomaticRefresh()
                Case c_strInterval_5seconds
                    m_intAutomaticRefreshInterval = 5000
                    StartAutomaticRefresh()
                Case c_strInterval_15seconds
                    m_intAutomaticRefreshInterval = 15000
                    StartAutomaticRefresh()
                Case c_strInterval_30seconds
                    m_intAutomaticRefreshInterval = 30000
                    StartAutomaticRefresh()
            End Select
            ' A combo with no selected item makes ToString throw, and the Catch logs it.
            My.Settings.ScheduledOperationsAutoRefresh = Me.mnuAutoRefreshCombo.SelectedItem.ToString
            My.Settings.Save()

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Each closing step has its own Try, so a failure in stopping the threads does not keep the
    ''' filters, column order or interval from being saved.
    ''' </summary>
    Private Sub frmEntSchedule_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            StopAutomaticRefresh()

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

        Try
            ' StopAutomaticRefresh normally sets both thread fields to Nothing. This block still
            ' aborts any thread left if it stopped partway.
            If m_trdAutomaticRefresh IsNot Nothing Then
                m_trdAutomaticRefresh.Abort()
                m_trdAutomaticRefresh = Nothing
            End If
            If m_trdManualRefresh IsNot Nothing Then
                m_trdManualRefresh.Abort()
                m_trdManualRefresh = Nothing
            End If
        Catch exTimerAbort As Exception
            ActivityLogger.Exception(exTimerAbort, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

        Try
            SaveFilterSettings()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

        Try
            SaveJobListViewOrder()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

        Try
            ' Stores the interval text that frmEntSchedule_Load selects again on the next opening.
            My.Settings.ScheduledOperationsAutoRefresh = Me.mnuAutoRefreshCombo.SelectedItem.ToString
            My.Settings.Save()
        Catch eXMethodBase As Exception
            ActivityLogger.Exception(eXMethodBase, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
#End Region

#Region "Layout"
    ''' <summary>
    ''' DisplayIndex changes only the on-screen order. The Columns order used by the sub-item
    ''' lookups stays as designed.
    ''' </summary>
    Private Sub LoadJobListViewOrder()
        Try
            Me.clmStatus.DisplayIndex = My.Settings.JobListViewOrderStatus
            Me.clmServerName.DisplayIndex = My.Settings.JobListViewOrderServerName
            Me.clmDatabaseName.DisplayIndex = My.Settings.JobListViewOrderDatabaseName
            Me.clmJobName.DisplayIndex = My.Settings.JobListViewOrderJobName
            Me.clmJobDesc.DisplayIndex = My.Settings.JobListViewOrderJobDesc
            Me.clmLastOutcome.DisplayIndex = My.Settings.JobListViewOrderLastOutcome
            Me.clmLastRunDate.DisplayIndex = My.Settings.JobListViewOrderLastRunDate
            Me.clmNextRunDate.DisplayIndex = My.Settings.JobListViewOrderNextRunDate

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the on-screen position of each column for LoadJobListViewOrder to restore.
    ''' </summary>
    Private Sub SaveJobListViewOrder()
        Try
            My.Settings.JobListViewOrderStatus = Me.clmStatus.DisplayIndex
            My.Settings.JobListViewOrderServerName = Me.clmServerName.DisplayIndex
            My.Settings.JobListViewOrderDatabaseName = Me.clmDatabaseName.DisplayIndex
            My.Settings.JobListViewOrderJobName = Me.clmJobName.DisplayIndex
            My.Settings.JobListViewOrderJobDesc = Me.clmJobDesc.DisplayIndex
            My.Settings.JobListViewOrderLastOutcome = Me.clmLastOutcome.DisplayIndex
            My.Settings.JobListViewOrderLastRunDate = Me.clmLastRunDate.DisplayIndex
            My.Settings.JobListViewOrderNextRunDate = Me.clmNextRunDate.DisplayIndex
            My.Settings.Save()

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Full reload for a new tree selection, also called with e set to Nothing by Load,
    ''' VisibleChanged, Apply Filters and the job dialogs. It stops the loop, empties the list so
    ''' every row is rebuilt under the current filters, loads once at once, and restarts the loop
    ''' unless the combo is on "DISABLED".
    ''' </summary>
    Public Overrides Sub GlobalTreeServer_TreeAfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        MyBase.GlobalTreeServer_TreeAfterSelect(sender, e)

        'make sure that the screen is visible 
        ' this prevents the timer loop from cascading
        If Not Me.Visible Then Exit Sub

        Try
            StopAutomaticRefresh()

            lstJobs.Items.Clear()
            ' If a pass is still running, ManualRefresh does nothing, and the list stays empty
            ' until the restarted loop or a later refresh fills it.
            ManualRefresh() 'use manual for the initial display

            If mnuAutoRefreshCombo.SelectedItem <> c_strInterval_disabled Then StartAutomaticRefresh()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub


    ''' <summary>
    ''' Fills the interval combo and selects the saved text. That selection change runs
    ''' mnuAutoRefreshCombo_SelectedIndexChanged, which can start the loop, before the first reload
    ''' below restarts it.
    ''' </summary>
    Private Sub frmEntSchedule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            mnuAutoRefreshCombo.Items.Clear()
            mnuAutoRefreshCombo.Items.Add(c_strInterval_disabled)
            mnuAutoRefreshCombo.Items.Add(c_strInterval_1second)
            mnuAutoRefreshCombo.Items.Add(c_strInterval_5seconds)
            mnuAutoRefreshCombo.Items.Add(c_strInterval_15seconds)
            mnuAutoRefreshCombo.Items.Add(c_strInterval_30seconds)
            mnuAutoRefreshCombo.SelectedItem = My.Settings.ScheduledOperationsAutoRefresh
            GlobalTreeServer_TreeAfterSelect(sender, Nothing)

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

#Region "Context Menu"
    ''' <summary>
    ''' How to edit the job
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ctxEditJob_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxEditJob.Click
        Try
            ' The number of selected rows picks the edit mode. Zero raises a message, one opens
            ' the single-job dialog, and more open the dialog on a collection of the selected
            ' jobs.
            Select Case lstJobs.SelectedItems.Count
                Case 0
                    If Me.lstJobs.SelectedItems.Count = 0 Then Throw New Exception("Please select at least one job to edit")
                Case 1
                    Dim strServerName As String = Me.lstJobs.SelectedItems(0).SubItems(Me.lstJobs.Columns.IndexOfKey("clmServerName")).Text
                    Dim strJobName As String = Me.lstJobs.SelectedItems(0).SubItems(Me.lstJobs.Columns.IndexOfKey("clmJobName")).Text

                    Dim frmProperties As New ezmsEditSqlJob(Servers(strServerName).Agent.SqlJobs.Job(strJobName), False)
                    frmProperties.ShowDialog(Me)

                    If frmProperties.DialogResult = Windows.Forms.DialogResult.OK Then
                        ' The row key holds the job name, so after a rename a full reload is
                        ' needed to replace the old row.
                        If frmProperties.JobName <> strJobName Then GlobalTreeServer_TreeAfterSelect(sender, Nothing)
                    End If

                Case Else
                    Dim objJobCollection As New BelvoNor.Engine.Base.SqlJobCollection
                    For Each item As ListViewItem In Me.lstJobs.SelectedItems
                        Try
                            ' A selected job that can no longer be found is left out of the
                            ' collection, and the dialog opens with the rest.
                            objJobCollection.Add(Servers(item.SubItems(Me.lstJobs.Columns.IndexOfKey("clmServerName")).Text).Agent.SqlJobs.Job(item.SubItems(Me.lstJobs.Columns.IndexOfKey("clmJobName")).Text))
                        Catch ex As Exception
                            'do nothing

                        End Try
                    Next
                    Dim frmProperties As New ezmsEditSqlJob(objJobCollection)
                    frmProperties.ShowDialog(Me)
                    ' After a bulk edit any OK result reloads the list, since several rows may
                    ' have changed.
                    If frmProperties.DialogResult = Windows.Forms.DialogResult.OK Then GlobalTreeServer_TreeAfterSelect(sender, Nothing)

            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub ctxJobHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxJobHistory.Click
        Try
            ' History is shown for exactly one job. The error text is logged through
            ' ActivityLogger.
            If Me.lstJobs.SelectedItems.Count <> 1 Then Throw New Exception("You can only view history of a single job at a time")

            Dim objJob As BelvoNor.Engine.Base.SqlJob
            objJob = Servers(Me.lstJobs.SelectedItems(0).SubItems(Me.lstJobs.Columns.IndexOfKey("clmServerName")).Text).Agent.SqlJobs.Job(Me.lstJobs.SelectedItems(0).SubItems(Me.lstJobs.Columns.IndexOfKey("clmJobName")).Text)
            Dim frmJob As New ezmsEditSqlJob(objJob, False)
            ' The same edit dialog is opened on its history tab.
            frmJob.StartTab = ezmsEditSqlJob.EditJobStartTabEnum.History
            frmJob.ShowDialog(Me)

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' The five job commands below are wired with AddHandler in the constructor.
    Private Sub ctxStartJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            RunSelectedJobsAction("Start")
        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private Sub ctxStopJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            RunSelectedJobsAction("Stop")
        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private Sub ctxDisableJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            RunSelectedJobsAction("Disable")
        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private Sub ctxEnableJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            RunSelectedJobsAction("Enable")
        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private Sub ctxDeleteJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Me.lstJobs.SelectedItems.Count = 0 Then Throw New Exception("Please select at least one job to delete")
            If MsgBox("Are you sure you wish to DELETE all selected jobs?" & vbCrLf & "This operation cannot be undone.", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
            RunSelectedJobsAction("Delete")
        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Queues one action per selected job, the job's own Start/Stop/Enable/Disable/Delete, runs
    ''' them in the action dialog and then reloads the list so the new states show. A job that can
    ''' no longer be found is skipped.
    ''' </summary>
    Private Sub RunSelectedJobsAction(ByVal strAction As String)
        ' The message uses the lowercased verb, for example "Please select at least one job to
        ' start". The calling handler's Catch passes it to ActivityLogger.
        If Me.lstJobs.SelectedItems.Count = 0 Then Throw New Exception("Please select at least one job to " & strAction.ToLower)
        ' The dialog heading is built from the verb, for example "Stop Jobs" and "Stop the
        ' selected jobs".
        Dim objActions As New DynamicActionMethodCollection(strAction & " Jobs", strAction & " the selected jobs", My.Resources.table_sql_run)
        For Each item As ListViewItem In Me.lstJobs.SelectedItems
            Dim objJob As BelvoNor.Engine.Base.SqlJob = Servers(item.SubItems(Me.lstJobs.Columns.IndexOfKey("clmServerName")).Text).Agent.SqlJobs.Job(item.SubItems(Me.lstJobs.Columns.IndexOfKey("clmJobName")).Text)
            ' Job returns Nothing for a job no longer on its server, and that row adds no action.
            If objJob Is Nothing Then Continue For
            ' Builds each action's title, for example "Start job 'Backup' (on server 'SQL1')".
            Dim strTitle As String = strAction & " job '" & objJob.Name & "' (on server '" & objJob.ServerName & "')"
            ' strAction must be one of the five exact verbs the handlers pass. Any other text adds
            ' no action.
            Select Case strAction
                Case "Start"
                    objActions.AddAction(strTitle, AddressOf objJob.StartJob, False, objJob)
                Case "Stop"
                    objActions.AddAction(strTitle, AddressOf objJob.StopJob, False, objJob)
                Case "Enable"
                    objActions.AddAction(strTitle, AddressOf objJob.EnableJob, False, objJob)
                Case "Disable"
                    objActions.AddAction(strTitle, AddressOf objJob.DisableJob, False, objJob)
                Case "Delete"
                    objActions.AddAction(strTitle, AddressOf objJob.Delete, False, objJob)
            End Select
        Next
        Dim objForm As New DynamicActionForm(objActions)
        objForm.ShowDialog(Me)
        ' The list is reloaded after the dialog closes, whatever its result, so new states and
        ' deleted jobs show.
        GlobalTreeServer_TreeAfterSelect(Me, Nothing)
    End Sub


    Private Sub lstJobs_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstJobs.ColumnClick
        Try
            If m_enuSortOrder = EnterpriseModule.ListViewSorter.SortOrderEnum.ASC Then
                m_enuSortOrder = EnterpriseModule.ListViewSorter.SortOrderEnum.DESC
            Else
                m_enuSortOrder = EnterpriseModule.ListViewSorter.SortOrderEnum.ASC
            End If

            'Set the ListViewItemSorter property to a new ListViewItemComparer
            lstJobs.ListViewItemSorter = New EnterpriseModule.ListViewSorter(e.Column, m_enuSortOrder)

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub


    Private Sub lstJobs_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstJobs.DoubleClick
        Try
            ' Double-clicking a row is the same as choosing Edit from the menu.
            ctxEditJob_Click(sender, e)

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private Sub mnuNewJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewJob.Click
        Try
            ' The new job goes on the server of the first tree selection. An empty selection
            ' throws, and the Catch logs it.
            Dim frmJob As New ezmsEditSqlJob(GlobalTreeServer.SelectedItems(0).ServerName, True)
            frmJob.ShowDialog(Me)

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuViewAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_bolShowAll = True
        ' Starts a refresh pass the same way the Refresh menu does.
        ManualRefresh()
    End Sub
    Private Sub mnuViewSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_bolShowAll = False
        ManualRefresh()
    End Sub

    Private Sub lstJobs_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstJobs.KeyDown
        Try
            If e.KeyCode = Keys.Delete Then
                ' The Delete key goes through the same count check and confirmation box as the
                ' menu item.
                ctxDeleteJob_Click(sender, Nothing)
            End If

        Catch eX As Exception
            ' A ThreadAbortException is not passed to ActivityLogger, and any other error is.
            If eX.GetType IsNot GetType(System.Threading.ThreadAbortException) Then
                ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            End If
        End Try
    End Sub

    Private Sub mnuStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStart.Click
        Try
            ' Checks for a selection before delegating. RunSelectedJobsAction makes the same
            ' check.
            If lstJobs.SelectedItems.Count = 0 Then Throw New Exception("Please select at least one job to start")

            ctxStartJob_Click(sender, e)
        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private Sub mnuStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStop.Click
        Try
            If lstJobs.SelectedItems.Count = 0 Then Throw New Exception("Please select at least one job to stop")

            ctxStopJob_Click(sender, e)
        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The master status box only enables or disables the five status boxes. When it is off,
    ''' UpdateFilters shows every status whatever the boxes hold.
    ''' </summary>
    Private Sub chkFilterJobStatus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterJobStatus.CheckedChanged
        Me.chkFilterStatusDisabled.Enabled = Me.chkFilterJobStatus.Checked
        Me.chkFilterStatusFailed.Enabled = Me.chkFilterJobStatus.Checked
        Me.chkFilterStatusNeverRun.Enabled = Me.chkFilterJobStatus.Checked
        Me.chkFilterStatusRunning.Enabled = Me.chkFilterJobStatus.Checked
        Me.chkFilterStatusSucceeded.Enabled = Me.chkFilterJobStatus.Checked
    End Sub
    ''' <summary>
    ''' The name box is blanked on each toggle, so switching the name filter back on starts with
    ''' empty text.
    ''' </summary>
    Private Sub chkFilterJobName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterJobName.CheckedChanged
        Me.txtFilterJobName.Enabled = Me.chkFilterJobName.Checked
        Me.txtFilterJobName.Text = ""
    End Sub
    Private Sub chkFilterJobDesc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterJobDesc.CheckedChanged
        Me.txtFilterJobDesc.Enabled = Me.chkFilterJobDesc.Checked
        Me.txtFilterJobDesc.Text = ""
    End Sub

    ''' <summary>
    ''' Copies the controls into the filter fields, then clears and rebuilds the list so every row
    ''' is judged again.
    ''' </summary>
    Private Sub btnApplyFilters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyFilters.Click
        UpdateFilters()
        GlobalTreeServer_TreeAfterSelect(sender, Nothing)
    End Sub

    ''' <summary>
    ''' When a master check box is off, its filter is reset to show everything: all statuses True or
    ''' an empty text.
    ''' </summary>
    Private Sub UpdateFilters()
        Try
            If Me.chkFilterJobStatus.Checked Then
                Me.m_bolFilterShowStatusDisabled = Me.chkFilterStatusDisabled.Checked
                Me.m_bolFilterShowStatusNeverRun = Me.chkFilterStatusNeverRun.Checked
                Me.m_bolFilterShowStatusSucceeded = Me.chkFilterStatusSucceeded.Checked
                Me.m_bolFilterShowStatusRunning = Me.chkFilterStatusRunning.Checked
                Me.m_bolFilterShowStatusFailed = Me.chkFilterStatusFailed.Checked
            Else
                Me.m_bolFilterShowStatusDisabled = True
                Me.m_bolFilterShowStatusNeverRun = True
                Me.m_bolFilterShowStatusSucceeded = True
                Me.m_bolFilterShowStatusRunning = True
                Me.m_bolFilterShowStatusFailed = True
            End If

            If Me.chkFilterJobName.Checked Then
                ' Trimmed so spaces typed around the text do not become part of the substring
                ' match.
                Me.m_strFilterJobName = Trim(Me.txtFilterJobName.Text)
            Else
                Me.m_strFilterJobName = ""
            End If

            If Me.chkFilterJobDesc.Checked Then
                Me.m_strFilterJobDesc = Trim(Me.txtFilterJobDesc.Text)
            Else
                Me.m_strFilterJobDesc = ""
            End If

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the filter summary and row count shown in grpFilter's caption. For example, showing
    ''' only FAILED and RUNNING with name filter "load" and three rows gives "[FILTER: Show jobs
    ''' with status: FAILED, RUNNING, job name contains 'load'] Displaying 3 items &gt;&gt;&gt;"
    ''' while the panel is closed.
    ''' </summary>
    Private Sub UpdateFilterText()
        ' The header belongs to the page's thread: a call from a refresh thread is handed to it
        ' (asked of the header itself, as in VerifyJob).
        If Me.grpFilter.InvokeRequired Then
            Me.grpFilter.Invoke(New MethodInvoker(AddressOf UpdateFilterText))
            Return
        End If
        Dim strFilter As String = ""

        Try
            ' Statuses are listed only when at least one is hidden. With all five shown, the
            ' summary has no status part.
            If Not Me.m_bolFilterShowStatusDisabled Or Not Me.m_bolFilterShowStatusFailed Or Not Me.m_bolFilterShowStatusNeverRun Or Not Me.m_bolFilterShowStatusRunning Or Not Me.m_bolFilterShowStatusSucceeded Then
                'some are false, so we list the statuses

                If Me.m_bolFilterShowStatusDisabled Then
                    If strFilter = "" Then
                        ' c_strInterval_disabled holds the same "DISABLED" label used in the Else
                        ' branch.
                        strFilter &= c_strInterval_disabled
                    Else
                        strFilter &= ", DISABLED"
                    End If
                End If

                If Me.m_bolFilterShowStatusFailed Then
                    If strFilter = "" Then
                        strFilter &= "FAILED"
                    Else
                        strFilter &= ", FAILED"
                    End If
                End If

                If Me.m_bolFilterShowStatusNeverRun Then
                    If strFilter = "" Then
                        strFilter &= "NEVER RUN"
                    Else
                        strFilter &= ", NEVER RUN"
                    End If
                End If

                If Me.m_bolFilterShowStatusRunning Then
                    If strFilter = "" Then
                        strFilter &= "RUNNING"
                    Else
                        strFilter &= ", RUNNING"
                    End If
                End If

                If Me.m_bolFilterShowStatusSucceeded Then
                    If strFilter = "" Then
                        strFilter &= "SUCCEEDED"
                    Else
                        strFilter &= ", SUCCEEDED"
                    End If
                End If

                ' With all five statuses hidden, strFilter is still empty here, so no status part
                ' is added.
                If strFilter <> "" Then strFilter = "Show jobs with status: " & strFilter
            End If


            If Me.m_strFilterJobName <> "" Then
                If strFilter <> "" Then strFilter &= ", "
                strFilter &= "job name contains '" & Trim(Me.m_strFilterJobName) & "'"
            End If

            If Me.m_strFilterJobDesc <> "" Then
                If strFilter <> "" Then strFilter &= ", "
                strFilter &= "job description contains '" & Trim(Me.m_strFilterJobDesc) & "'"
            End If

            ' With no status or text filter the summary reads "FILTER: NONE".
            If strFilter = "" Then
                strFilter = "FILTER: NONE"
            Else
                strFilter = "FILTER: " & strFilter
            End If
        Catch eX As Exception
            ' Any error while building falls back to the no-filter summary, and the caption is
            ' still written below.
            strFilter = "FILTER: NONE"
        End Try

        Try
            Dim strText As String = ""
            ' At height 123 the panel is open and the caption ends with "<<<". At any other height
            ' it ends with ">>>".
            If Me.grpFilter.Height = 123 Then
                strText = "[" & strFilter & "] Displaying " & Me.lstJobs.Items.Count.ToString() & " items <<<"
                ' The caption is assigned only when the text differs, so passes with no change
                ' leave it untouched.
                If Me.grpFilter.Text <> strText Then
                    Me.grpFilter.Text = strText
                End If
            Else
                strText = "[" & strFilter & "] Displaying " & Me.lstJobs.Items.Count.ToString() & " items >>>"
                If Me.grpFilter.Text <> strText Then
                    Me.grpFilter.Text = strText
                End If
            End If

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub


    ''' <summary>
    ''' Clicking the panel toggles it between height 16 and 123, then rewrites the caption so its
    ''' arrow matches the new state.
    ''' </summary>
    Private Sub grpFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpFilter.Click
        Try
            If Me.grpFilter.Height = 123 Then
                Me.grpFilter.Height = 16
            Else
                Me.grpFilter.Height = 123
            End If

            UpdateFilterText()

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub ctxCopyJob_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxCopyJob.Click
        Try
            ' A copy needs exactly one selected row.
            If Me.lstJobs.SelectedItems.Count <> 1 Then Throw New Exception("Please select a single job to copy")
            Dim strServerName As String = Me.lstJobs.SelectedItems(0).SubItems(Me.lstJobs.Columns.IndexOfKey("clmServerName")).Text
            Dim strJobName As String = Me.lstJobs.SelectedItems(0).SubItems(Me.lstJobs.Columns.IndexOfKey("clmJobName")).Text

            ' The same edit dialog is opened with True as its second argument for the copy, where
            ' Edit passes False.
            Dim frmJob As New ezmsEditSqlJob(Servers(strServerName).Agent.SqlJobs.Job(strJobName), True)
            frmJob.ShowDialog(Me)

            If frmJob.DialogResult = Windows.Forms.DialogResult.OK Then
                ' The list is reloaded only when the dialog's job name differs from the source
                ' job's name.
                If frmJob.JobName <> strJobName Then GlobalTreeServer_TreeAfterSelect(sender, Nothing)
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on both Opened and VisibleChanged. With no selection the whole menu is disabled. With
    ''' one row, Copy and History are enabled. With several rows the menu works but those two are
    ''' disabled, since each needs a single job.
    ''' </summary>
    Private Sub ctxJob_Opened(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxJob.Opened, ctxJob.VisibleChanged
        Try
            Select Case Me.lstJobs.SelectedItems.Count
                Case 0
                    Me.ctxJob.Enabled = False

                Case 1
                    Me.ctxJob.Enabled = True
                    Me.ctxCopyJob.Enabled = True
                    Me.ctxJobHistory.Enabled = True

                Case Else
                    Me.ctxJob.Enabled = True
                    Me.ctxCopyJob.Enabled = False
                    Me.ctxJobHistory.Enabled = False

            End Select

        Catch eX As Exception
            ActivityLogger.Exception(eX, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub frmEntSchedule_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        Try
            ' Showing the page does a full reload. Hiding it stops the loop and any running pass,
            ' so a hidden page does not query servers.
            If Me.Visible Then
                GlobalTreeServer_TreeAfterSelect(sender, Nothing)
            Else
                StopAutomaticRefresh()
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
