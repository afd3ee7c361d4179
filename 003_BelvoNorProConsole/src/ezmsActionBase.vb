''' <summary>
''' Runs an action on a background thread inside an OK/Cancel dialog and shows each of its commands
''' as a row in three list views: all, succeeded and failed. Load queues the execution thread on
''' StartExecution, which subclasses override; that work reports through StartAll, then Start and
''' Finish around each command, then FinishAll, and each of these passes itself to the dialog's
''' thread before raising the matching event. StartAll's handler starts a one-second timer thread
''' that updates the elapsed time and a changing label until FinishAll's handler clears
''' m_bolActionExecuting and aborts it. Only one command may be open at a time, and the overall
''' result kept in m_bolAllSuccess goes out through ActionCompleted and decides the auto-close.
''' Cancelling, from the button or by closing the window, aborts the execution thread and ends the
''' run as failed.
''' </summary>
Public Class ezmsActionBase
    Inherits ezmsPopupDialogOkCancel


#Region "Events"


    ''' <summary>
    ''' ExecutionStart and ExecutionFinish bracket the whole run, and CommandStart and CommandFinish
    ''' bracket each command; all four are raised on the dialog's thread and handled within this
    ''' class.
    ''' </summary>
    Protected Event ExecutionStart()
    Protected Event ExecutionFinish()
    Protected Event CommandStart(ByVal strDescription As String)
    Protected Event CommandFinish(ByVal bolStatus As Boolean, ByVal strDescription As String)
    ''' <summary>
    ''' Carries m_bolAllSuccess, so subscribers get True when no command failed and nothing was
    ''' cancelled, whatever the parameter's name says.
    ''' </summary>
    Public Event ActionCompleted(ByVal bolHasErrors As Boolean)


#End Region

#Region "Variables"

    'Action related parameters
    Protected m_colSelectedItems As Pro.Console.TreeSelectionCollection
    ''' <summary>
    ''' Created in Load to run StartTimer; ExecutionStartHandler starts it and
    ''' ExecutionFinishHandler aborts it.
    ''' </summary>
    Private m_trdTimerClass As Threading.Thread
    ''' <summary>
    ''' Runs the overridable StartExecution; StopExecution aborts it on cancel.
    ''' </summary>
    Private m_trdExecution As Threading.Thread
    ''' <summary>
    ''' True between the ExecutionStart and ExecutionFinish handlers; it keeps the timer looping and
    ''' makes closing the form ask for confirmation.
    ''' </summary>
    Private m_bolActionExecuting As Boolean = False
    ''' <summary>
    ''' Set by CommandStartHandler and cleared by CommandFinishHandler; while it is False, a Finish
    ''' changes no rows.
    ''' </summary>
    Private m_bolCommandExecuting As Boolean = False
    ''' <summary>
    ''' The current command's row in each of the three lists; CommandFinishHandler updates two of
    ''' them and removes the third from its list.
    ''' </summary>
    Private m_lstItemAll As ListViewItem
    Private m_lstItemSucceeded As ListViewItem
    Private m_lstItemFailed As ListViewItem
    Protected m_strActionTitle As String
    Protected m_intCommandTimeout As Integer = 60000
    ''' <summary>
    ''' Set on the first timer tick, which also fixes m_dtmStart; it is never reset, so the elapsed
    ''' time counts from that tick.
    ''' </summary>
    Private m_bolStarted As Boolean = False
    Private m_dtmStart As DateTime
    ''' <summary>
    ''' Cleared by any failed Finish or by a cancel and never set back, so it stays True if no
    ''' command ran and nothing was cancelled.
    ''' </summary>
    Protected m_bolAllSuccess As Boolean = True
    Protected m_bolAllowCancel As Boolean = True

    'Controls related variables
    Private m_bolInitializing As Boolean = True
    ''' <summary>
    ''' Counts finished commands by result for the toolbar buttons; a cancel while a command is open
    ''' adds one failure.
    ''' </summary>
    Private m_intActionCounterSucceeded As Integer = 0
    Private m_intActionCounterFailed As Integer = 0

    'Cancel
    Protected m_strCancelMessageText As String = "Are you sure you wish to cancel the current execution?" + vbNewLine + "(Cancelling an SQL command may cause it to rollback which can result with server ""freeze"")"
    ''' <summary>
    ''' Used with m_strCancelMessageText only by the Cancel button, which cancels only on a Yes
    ''' answer.
    ''' </summary>
    Protected m_enuCancelMessageStyle As MsgBoxStyle = MsgBoxStyle.YesNo

#End Region

#Region "Initialization"


    ''' <summary>
    ''' CheckForIllegalCrossThreadCalls is Shared, so setting it here affects every control in the
    ''' process, not just this dialog.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        'Disable cross thread illegal operation exceptions
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

    End Sub


    Public Sub New(ByVal colSelectedItems As Pro.Console.TreeSelectionCollection, Optional ByVal strActionTitle As String = "", _
                            Optional ByVal bolAutoCloseOnSuccess As Boolean = False, Optional ByVal bolShowExecutionStatus As Boolean = False, Optional ByVal bolAllowCancel As Boolean = True)

        Me.New()

        m_colSelectedItems = colSelectedItems
        ' The sub-title gets the trimmed title while ActionTitle keeps it as given, and the copy
        ' menus upper-case that for their header.
        Me.SubTitle = Trim(strActionTitle)
        m_strActionTitle = strActionTitle

        ' The current-execution group, fed by CurrentExecutionProgress and CurrentExecutionText,
        ' stays hidden unless asked for.
        Me.grpCurrentExecution.Visible = bolShowExecutionStatus
        m_bolAllowCancel = bolAllowCancel

        ' Without cancel, the Cancel button stays off for the whole run, because
        ' ExecutionStartHandler re-enables it only when AllowCancel is True.
        Me.ButtonCancelEnabled = Me.AllowCancel

        If Not Me.AllowCancel Then
            Me.ControlBox = False
        End If

    End Sub

#End Region

#Region "Properties"

    Protected ReadOnly Property AllowCancel() As Boolean
        Get
            Return m_bolAllowCancel
        End Get
    End Property

    Protected ReadOnly Property SelectedItems() As Pro.Console.TreeSelectionCollection
        Get
            Return m_colSelectedItems
        End Get
    End Property

    Protected ReadOnly Property CommandTimeout() As Integer
        Get
            Return m_intCommandTimeout
        End Get
    End Property

    Public ReadOnly Property ActionTitle() As String
        Get
            Return m_strActionTitle
        End Get
    End Property

#End Region

#Region "Form Events"

    Private Sub ezmsActionBase_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' The prompt appears only while a run is open, and its text is fixed here rather than
            ' read from m_strCancelMessageText. The auto-close in ExecutionFinishHandler passes
            ' straight through, since that handler clears m_bolActionExecuting before it calls
            ' Close.
            If m_bolActionExecuting Then
                Dim dlgResult As DialogResult = MsgBox("Are you sure you wish to cancel the current execution?" + vbNewLine + "(Cancelling an SQL command may cause it to rollback which can result with server ""freeze"")", MsgBoxStyle.YesNo)
                If dlgResult = Windows.Forms.DialogResult.Yes Then
                    ' A failed "OPERATION CANCELLED" row is recorded only if a command was in
                    ' flight; m_bolAllSuccess is cleared either way.
                    StopExecution()
                    e.Cancel = False
                Else
                    ' No keeps both the dialog and the run going.
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub ezmsActionBase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Me.Show()
            Me.UpdateActionCounter()

            ' Both threads are made once per dialog; the timer thread starts only when the work
            ' calls StartAll.
            m_trdTimerClass = New Threading.Thread(AddressOf StartTimer)
            m_trdExecution = New Threading.Thread(AddressOf StartExecution)

            ' Started from the dialog's queue: under Mono, Load can run while the window is still
            ' being made, before InvokeRequired can tell the execution thread from the dialog's.
            Me.BeginInvoke(New MethodInvoker(AddressOf m_trdExecution.Start))

            ' From here on the toolbar filters react; at this point the execution thread has only
            ' been queued.
            m_bolInitializing = False
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
            ' A failure during setup closes the dialog with a Cancel result.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End Try
    End Sub

    Private Sub ExecutionStartHandler() Handles Me.ExecutionStart
        Try
            ' OK stays off until ExecutionFinishHandler, so the dialog can't be confirmed in the
            ' middle of a run.
            Me.ButtonOkEnabled = False
            If Me.AllowCancel Then
                Me.ButtonCancelEnabled = True
            End If
            ' Set before the timer starts, because IndicateTimer loops only while this is True and
            ' ShowIndication draws nothing while it is False.
            m_bolActionExecuting = True
            ' Thread.Start throws on a thread that has already started, so a repeated StartAll is
            ' only logged here.
            m_trdTimerClass.Start()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try


    End Sub

    Private Sub ExecutionFinishHandler() Handles Me.ExecutionFinish
        Try
            Me.ButtonOkEnabled = True
            Me.ButtonCancelEnabled = False
            ' Cleared before the abort so that the loop and any tick already queued stop drawing.
            m_bolActionExecuting = False
            m_trdTimerClass.Abort()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            Try
                ' Raised in Finally so listeners hear of the end even if the steps above fail;
                ' after a cancel, StopExecution has already cleared m_bolAllSuccess, so this
                ' reports False and skips the auto-close.
                RaiseEvent ActionCompleted(m_bolAllSuccess)
                Me.lblExecutingIndication.Text = ""

                'Close the dialog automatically if the settings are set to do so
                If My.Settings.AutoCloseSuccessfullActions AndAlso m_bolAllSuccess Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            Catch ex As Exception
                EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
            End Try

        End Try


    End Sub

    ''' <summary>
    ''' The same value that ActionCompleted carries, still readable after the run.
    ''' </summary>
    Public ReadOnly Property ExecutionStatus() As Boolean
        Get
            Return m_bolAllSuccess
        End Get
    End Property

    Private Sub CommandStartHandler(ByVal strDescription As String) Handles Me.CommandStart
        Try
            ' A second Start before Finish throws here and is caught below, so it adds no rows,
            ' and the next Finish writes its text into the earlier command's rows.
            If m_bolCommandExecuting Then
                Throw New Exception("Previous command still executing")
            End If
            m_bolCommandExecuting = True


            'Create a new items
            m_lstItemAll = New ListViewItem()
            ' Sub-item 0 is the item's own empty text, 1 is the description and 2 is the result
            ' that Finish fills in; the copy menus read 1 and 2. State image 0 marks a command
            ' that is still running.
            m_lstItemAll.SubItems.Add(strDescription)
            m_lstItemAll.SubItems.Add("")
            m_lstItemAll.StateImageIndex = 0

            m_lstItemSucceeded = New ListViewItem()
            m_lstItemSucceeded.SubItems.Add(strDescription)
            m_lstItemSucceeded.SubItems.Add("")
            m_lstItemSucceeded.StateImageIndex = 0

            m_lstItemFailed = New ListViewItem()
            m_lstItemFailed.SubItems.Add(strDescription)
            m_lstItemFailed.SubItems.Add("")
            m_lstItemFailed.StateImageIndex = 0

            'Add to all
            If Not Me.lstActionAll Is Nothing Then Me.lstActionAll.Items.Add(m_lstItemAll)
            ' Until Finish, the row appears in all three lists.
            If Not Me.lstActionSucceeded Is Nothing Then Me.lstActionSucceeded.Items.Add(m_lstItemSucceeded)
            If Not Me.lstActionFailed Is Nothing Then Me.lstActionFailed.Items.Add(m_lstItemFailed)

            ' A width of -1 sizes the description column to its longest entry.
            If Not Me.lstActionAll Is Nothing AndAlso Not Me.lstActionAll.Columns(1) Is Nothing Then Me.lstActionAll.Columns(1).Width = -1
            If Not Me.lstActionSucceeded Is Nothing AndAlso Not Me.lstActionSucceeded.Columns(1) Is Nothing Then Me.lstActionSucceeded.Columns(1).Width = -1
            If Not Me.lstActionFailed Is Nothing AndAlso Not Me.lstActionFailed.Columns(1) Is Nothing Then Me.lstActionFailed.Columns(1).Width = -1

            'Scroll
            If Not Me.lstActionAll Is Nothing AndAlso Me.lstActionAll.Visible AndAlso Me.WindowState <> FormWindowState.Minimized Then
                ' Scrolling is skipped for hidden lists and while the window is minimised.
                m_lstItemAll.EnsureVisible()
            End If
            If Not Me.lstActionSucceeded Is Nothing AndAlso Me.lstActionSucceeded.Visible AndAlso Me.WindowState <> FormWindowState.Minimized Then
                m_lstItemSucceeded.EnsureVisible()
            End If
            If Not Me.lstActionFailed Is Nothing AndAlso Me.lstActionFailed.Visible AndAlso Me.WindowState <> FormWindowState.Minimized Then
                m_lstItemFailed.EnsureVisible()
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Runs once on Load and after every Finish. A count of zero disables its button, so three
    ''' successes and no failures give an enabled "Succeeded [3]" and a disabled "Failed [0]".
    ''' Errors here are ignored.
    ''' </summary>
    Private Sub UpdateActionCounter()
        Try
            toolActionSucceeded.Text = "Succeeded [" + m_intActionCounterSucceeded.ToString() + "]"
            toolActionSucceeded.Enabled = m_intActionCounterSucceeded > 0

            toolActionFailed.Text = "Failed [" + m_intActionCounterFailed.ToString() + "]"
            toolActionFailed.Enabled = m_intActionCounterFailed > 0

        Catch ex As Exception

        End Try
    End Sub


    Private Sub CommandFinishHandler(ByVal bolStatus As Boolean, ByVal strDescription As String) Handles Me.CommandFinish
        Try
            ' Rows change only while a command is open; otherwise only the column widths and
            ' scrolling below run.
            If m_bolCommandExecuting Then
                If Not m_lstItemAll Is Nothing Then
                    m_lstItemAll.SubItems.Item(2).Text = strDescription
                End If
                If Not m_lstItemSucceeded Is Nothing Then
                    m_lstItemSucceeded.SubItems.Item(2).Text = strDescription
                End If
                If Not m_lstItemFailed Is Nothing Then
                    m_lstItemFailed.SubItems.Item(2).Text = strDescription
                End If

                ' Success gives the row state image 1 on white and drops its Failed copy. Failure
                ' gives it image 2 on MistyRose, drops its Succeeded copy and clears
                ' m_bolAllSuccess for good; mnuCopyAllErrors picks out failures by image 2.
                If bolStatus Then
                    m_intActionCounterSucceeded += 1
                    If Not m_lstItemAll Is Nothing Then
                        m_lstItemAll.StateImageIndex = 1
                        m_lstItemAll.BackColor = Color.White
                    End If
                    If Not m_lstItemSucceeded Is Nothing Then
                        m_lstItemSucceeded.StateImageIndex = 1
                        m_lstItemSucceeded.BackColor = Color.White
                    End If
                    m_lstItemFailed.Remove()
                Else
                    m_intActionCounterFailed += 1
                    m_bolAllSuccess = False
                    If Not m_lstItemAll Is Nothing Then
                        m_lstItemAll.StateImageIndex = 2
                        m_lstItemAll.BackColor = Color.MistyRose
                    End If
                    If Not m_lstItemFailed Is Nothing Then
                        m_lstItemFailed.StateImageIndex = 2
                        m_lstItemFailed.BackColor = Color.MistyRose
                    End If
                    m_lstItemSucceeded.Remove()
                End If

                ' Clearing this lets the next Start open a new command.
                m_bolCommandExecuting = False
            End If

            ' The result column is resized in the All list and in the list that matches this
            ' result.
            If Not Me.lstActionAll Is Nothing AndAlso Not Me.lstActionAll.Columns Is Nothing AndAlso Not Me.lstActionAll.Columns.Item(2) Is Nothing Then Me.lstActionAll.Columns(2).Width = -1
            If bolStatus AndAlso Not Me.lstActionSucceeded Is Nothing AndAlso Not Me.lstActionSucceeded.Columns Is Nothing AndAlso Not Me.lstActionSucceeded.Columns.Item(2) Is Nothing Then Me.lstActionSucceeded.Columns(2).Width = -1
            If Not bolStatus AndAlso Not Me.lstActionFailed Is Nothing AndAlso Not Me.lstActionFailed.Columns Is Nothing AndAlso Not Me.lstActionFailed.Columns.Item(2) Is Nothing Then Me.lstActionFailed.Columns(2).Width = -1

            If Not Me.lstActionAll Is Nothing AndAlso Me.lstActionAll.Visible AndAlso Me.WindowState <> FormWindowState.Minimized AndAlso Not m_lstItemAll Is Nothing Then
                m_lstItemAll.EnsureVisible()
            End If
            If bolStatus AndAlso Not Me.lstActionSucceeded Is Nothing AndAlso Me.lstActionSucceeded.Visible AndAlso Me.WindowState <> FormWindowState.Minimized AndAlso Not m_lstItemSucceeded Is Nothing Then
                m_lstItemSucceeded.EnsureVisible()
            End If
            If Not bolStatus AndAlso Not Me.lstActionFailed Is Nothing AndAlso Me.lstActionFailed.Visible AndAlso Me.WindowState <> FormWindowState.Minimized AndAlso Not m_lstItemFailed Is Nothing Then
                m_lstItemFailed.EnsureVisible()
            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            ' The counters are redrawn even if the update above failed.
            Me.UpdateActionCounter()
        End Try
    End Sub

#End Region

#Region "Command registration"

    ''' <summary>
    ''' Runs on the execution thread. An override does the work, calling StartAll, then Start and
    ''' Finish for each command, then FinishAll. If it returns without FinishAll, OK stays disabled
    ''' and the timer keeps ticking.
    ''' </summary>
    Protected Overridable Sub StartExecution()
        'This sub should be overriden with the action process
    End Sub

    Public Sub Start(ByVal strDescription As String)
        Try
            ' The rows and labels belong to the dialog's thread: a call from the execution thread
            ' is handed to it.
            If Me.InvokeRequired Then
                ' Invoke blocks the execution thread until the row is added, so Start and Finish
                ' reach the dialog in the order they were called.
                Me.Invoke(New Action(Of String)(AddressOf Start), strDescription)
                Return
            End If
            RaiseEvent CommandStart(strDescription)
            ' Logged even when CommandStartHandler has refused a second open command.
            EnterpriseModule.ActivityLogger.Information(strDescription, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Public Sub Finish(ByVal bolStatus As Boolean, Optional ByVal strDescription As String = "")
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Of Boolean, String)(AddressOf Finish), bolStatus, strDescription)
                Return
            End If
            ' On the dialog's thread, as from StopExecution, the event is raised directly.
            RaiseEvent CommandFinish(bolStatus, strDescription)
            ' A blank description is shown but not logged; text that comes with a failure is
            ' logged as an exception, and text with a success as information.
            If strDescription <> "" Then
                If bolStatus Then
                    EnterpriseModule.ActivityLogger.Information(strDescription, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
                Else
                    EnterpriseModule.ActivityLogger.Exception(strDescription, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
                End If
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Protected Sub StartAll()
        Try
            If Me.InvokeRequired Then
                ' Blocks until the buttons and timer are set up, so the work continues only after
                ' the run has visibly started.
                Me.Invoke(New MethodInvoker(AddressOf StartAll))
                Return
            End If
            RaiseEvent ExecutionStart()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Protected Sub FinishAll()
        Try
            If Me.InvokeRequired Then
                ' Blocks until ActionCompleted and any auto-close have run on the dialog's thread.
                Me.Invoke(New MethodInvoker(AddressOf FinishAll))
                Return
            End If
            RaiseEvent ExecutionFinish()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub StartTimer()
        IndicateTimer()
    End Sub

    ''' <summary>
    ''' Repeats once a second by calling itself while m_bolActionExecuting is True; clearing the
    ''' flag or the abort from ExecutionFinishHandler ends the chain.
    ''' </summary>
    Private Sub IndicateTimer()

        Try
            ' The first tick shows at once, as the start time is taken there. Posted, not waited
            ' for: FinishAll's Abort of this thread may wait while it runs its Finally.
            Me.BeginInvoke(New MethodInvoker(AddressOf ShowIndication))

        Catch ex As Exception

        Finally
            ' A failed hand-over (the dialog is gone) still waits the second.
            Threading.Thread.Sleep(1000)
            If m_bolActionExecuting Then
                IndicateTimer()
            End If

        End Try


    End Sub
    ''' <summary>
    ''' Runs on the dialog's thread, once a tick.
    ''' </summary>
    Private Sub ShowIndication()
            ' A tick that comes after FinishAll leaves the finished labels as they are.
            If Not m_bolActionExecuting Then Return
            If Not m_bolStarted Then
                m_dtmStart = Now()
                m_bolStarted = True
            End If

            ' The whole seconds since the first tick go to TranslateIntSecondsToTime; 75 seconds
            ' in, it receives 75.
            Me.lblTime.Text = EnterpriseModule.TranslateIntSecondsToTime(CInt(DateDiff(DateInterval.Second, m_dtmStart, Now)))

            ' The label alternates between the two texts every second, and any other text restarts
            ' the cycle at "Executing...".
            If Me.lblExecutingIndication.Text = "" Then
                Me.lblExecutingIndication.Text = "Executing..."
            ElseIf Me.lblExecutingIndication.Text = "Executing..." Then
                Me.lblExecutingIndication.Text = "Executing... Please wait..."
            Else
                Me.lblExecutingIndication.Text = "Executing..."
            End If
    End Sub

    ''' <summary>
    ''' The execution thread is aborted first so it posts no further Start or Finish.
    ''' ExecutionFinish is then raised from the calling thread, which clears m_bolActionExecuting.
    ''' A cancelled action is never reported as successful, even with no command in flight.
    ''' </summary>
    Protected Sub StopExecution()
        m_trdExecution.Abort()
        Me.lblExecutingIndication.Text = ""
        Finish(False, "OPERATION CANCELLED")
        ' Set after Finish, because Finish leaves the flag untouched when no command is open.
        m_bolAllSuccess = False
        RaiseEvent ExecutionFinish()
    End Sub

#End Region

#Region "Control Events"

    Protected Overrides Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim dlgResult As DialogResult = MsgBox(m_strCancelMessageText, m_enuCancelMessageStyle)
            If dlgResult = Windows.Forms.DialogResult.Yes Then
                Me.StopExecution()
                ' StopExecution has already cleared m_bolActionExecuting, so if the base handler
                ' closes the form, FormClosing asks nothing more.
                MyBase.BtnCancel_Click(sender, e)
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the toolbar filter: the Succeeded list when only it is shown, the Failed list when
    ''' only it is shown, and the All list otherwise.
    ''' </summary>
    Private ReadOnly Property ActionList() As ListView
        Get
            If Me.lstActionSucceeded.Visible Then
                Return Me.lstActionSucceeded
            ElseIf Me.lstActionFailed.Visible Then
                Return Me.lstActionFailed
            Else
                Return Me.lstActionAll
            End If
        End Get
    End Property

    Private Sub mnuCopySelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopySelected.Click
        Try
            ' Each row becomes its description, then " ; " and its result if that is not blank,
            ' then a line break; title Backup with one row db1 and OK copies "BACKUP", a line
            ' break, then "db1 ; OK". Because every row adds a line break, the clipboard is left
            ' alone only when nothing is selected.
            Dim strCopyString As String = ""
            For Each lstCurItem As ListViewItem In Me.ActionList.SelectedItems
                strCopyString += Trim(lstCurItem.SubItems.Item(1).Text)
                If Trim(lstCurItem.SubItems.Item(2).Text) <> "" Then strCopyString += " ; " + Trim(lstCurItem.SubItems.Item(2).Text)
                strCopyString += vbCrLf
            Next
            If Not strCopyString = "" Then Clipboard.SetText(ActionTitle.ToUpper() + vbCrLf + strCopyString)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuCopyAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopyAll.Click
        Try
            Dim strCopyString As String = ""
            ' Same format as the selected copy, taken over every row of the visible list.
            For Each lstCurItem As ListViewItem In Me.ActionList.Items
                strCopyString += Trim(lstCurItem.SubItems.Item(1).Text)
                If Trim(lstCurItem.SubItems.Item(2).Text) <> "" Then strCopyString += " ; " + Trim(lstCurItem.SubItems.Item(2).Text)
                strCopyString += vbCrLf
            Next
            If Not strCopyString = "" Then Clipboard.SetText(ActionTitle.ToUpper() + vbCrLf + strCopyString)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuCopyAllErrors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopyAllErrors.Click
        Try
            Dim strCopyString As String = ""
            For Each lstCurItem As ListViewItem In Me.ActionList.Items
                ' Only rows with state image 2, the failure mark, are taken, so nothing is copied
                ' from the Succeeded list.
                If lstCurItem.StateImageIndex = 2 Then
                    strCopyString += Trim(lstCurItem.SubItems.Item(1).Text)
                    If Trim(lstCurItem.SubItems.Item(2).Text) <> "" Then strCopyString += " ; " + Trim(lstCurItem.SubItems.Item(2).Text)
                    strCopyString += vbCrLf
                End If
            Next
            If Not strCopyString = "" Then Clipboard.SetText(ActionTitle.ToUpper() + vbCrLf + strCopyString)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region "Current execution control"
    Protected Property CurrentExecutionProgress() As Integer
        Get
            Return Me.prgCurrentExecution.Value
        End Get
        Set(ByVal value As Integer)
            ' ProgressBar throws when the value is outside its Minimum..Maximum, and the label
            ' then keeps its old text; otherwise a value of 40 shows "40%".
            Me.prgCurrentExecution.Value = value
            lblCurrentExecutionProgress.Text = CStr(value) + "%"
        End Set
    End Property

    Protected Property CurrentExecutionText() As String
        Get
            Return Me.txtCurrentExecution.Text
        End Get
        Set(ByVal value As String)
            ' The setter appends instead of replacing: with "ab" shown, setting "c" gives "abc",
            ' and the getter returns the whole text.
            Me.txtCurrentExecution.AppendText(value)
        End Set
    End Property
#End Region

#Region "Toolbar control"

    Private Sub toolAction_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolActionSucceeded.CheckedChanged, _
                                                                                                                toolActionFailed.CheckedChanged
        Try
            ' Checked changes made while the form is being built are ignored.
            If m_bolInitializing Then Exit Sub
            ' Unchecking the last button re-checks both; each re-check runs this handler again,
            ' and the second, with both checked, brings back the All list.
            If Me.toolActionFailed.Checked = False And Me.toolActionSucceeded.Checked = False Then
                Me.toolActionFailed.Checked = True
                Me.toolActionSucceeded.Checked = True
                Exit Sub
            End If

            ' Both checked shows only the All list; a single check shows just the list for that
            ' result.
            Me.lstActionAll.Visible = (Me.toolActionFailed.Checked And Me.toolActionSucceeded.Checked)
            Me.lstActionFailed.Visible = (Me.toolActionFailed.Checked And Not Me.lstActionAll.Visible)
            Me.lstActionSucceeded.Visible = (Me.toolActionSucceeded.Checked And Not Me.lstActionAll.Visible)

        Catch ex As Exception
        End Try
    End Sub

#End Region


End Class
