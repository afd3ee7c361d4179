' Shows and controls the state of one or more Windows services in a dialog built from the
' ServiceCollection passed to the constructor. On load it fills the static details and starts a
' background thread. Once per interval, that thread marshals UpdateStatusAsync onto the dialog's
' thread to refresh the status icon, the label colour and which Start, Stop, Pause and Restart
' links are enabled. Start, Pause/Continue and Stop each build a DynamicActionMethodCollection
' with one action per service and run it in a modal DynamicActionForm, while Restart runs its own
' stop-wait-start thread. Every action handler sets a flag the owner can read through
' ServiceStatusChanged, and closing waits for a pending restart before stopping the polling
' thread.
Imports EnterpriseModule
Imports BelvoNor.Engine.Base
Imports System.ServiceProcess
Imports System.Threading

Public Class ezmsServiceStatusPopup
    ''' <summary>
    ''' The polling thread. StartAutoUpdate creates it and StopAutoUpdate aborts it and clears it to
    ''' Nothing.
    ''' </summary>
    Private m_trdServiceUpdate As Thread
    Private m_bolStatusChanged As Boolean = False
    Private m_bolClosing As Boolean = False
    ''' <summary>
    ''' Milliseconds the polling thread sleeps between refreshes, so the status is redrawn about
    ''' once a second plus the time each Invoke takes.
    ''' </summary>
    Private m_intServiceUpdateInterval As Integer = 1000
    ''' <summary>
    ''' Becomes True as soon as any Start, Pause, Restart or Stop link is clicked. Nothing in this
    ''' class resets it.
    ''' </summary>
    Private m_bolServiceStatusChanged As Boolean = False
    ''' <summary>
    ''' True once the user has clicked any service action link in this dialog. It is set on entry to
    ''' the handler, so it is True even if a confirmation was declined or the action failed.
    ''' </summary>
    Public ReadOnly Property ServiceStatusChanged() As Boolean
        Get
            Return m_bolServiceStatusChanged
        End Get
    End Property
#Region "Refresh Thread"
    Private Sub StartAutoUpdate()
        Try
            ' Any earlier polling thread is aborted first, so at most one thread at a time keeps
            ' invoking UpdateStatusAsync.
            If Not m_trdServiceUpdate Is Nothing Then
                m_trdServiceUpdate.Abort()
                m_trdServiceUpdate = Nothing
            End If
            ' The thread runs AutoUpdateStatus until m_bolClosing is set or the thread is aborted.
            m_trdServiceUpdate = New Thread(AddressOf AutoUpdateStatus)
            m_trdServiceUpdate.Start()
        Catch err As Exception
            ActivityLogger.Exception(err, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub StopAutoUpdate()
        Try
            ' Set before the abort, so the polling loop also exits on the flag alone.
            m_bolClosing = True
            If Not m_trdServiceUpdate Is Nothing Then
                m_trdServiceUpdate.Abort()
                m_trdServiceUpdate = Nothing
            End If
        Catch err As Exception
            ActivityLogger.Exception(err, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub AutoUpdateStatus()
        Try
            ' m_bolClosing is only set by StopAutoUpdate, so until the form closes this loop keeps
            ' polling. An exception, including a ThreadAbortException, ends the loop and is logged
            ' by the Catch below.
            Do While (Not m_bolClosing)
                ' The controls belong to the dialog's thread: each poll is handed to it.
                Me.Invoke(New MethodInvoker(AddressOf UpdateStatusAsync))
                ' The sleep happens on the background thread, after Invoke has returned, so the
                ' dialog stays responsive between polls.
                Thread.Sleep(m_intServiceUpdateInterval)
            Loop
        Catch err As Exception
            ActivityLogger.Exception(err, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Despite the name, this runs synchronously on the dialog's thread, called by the refresh thread.
    ''' </summary>
    Private Sub UpdateStatusAsync()
        Try
            Try
                ' Icons, colours and link states are only driven for a single service. With
                ' several services the labels say so and the links keep whatever state they
                ' already had.
                If Services.Count = 1 Then
                    Dim stsService As ServiceControllerStatus = Services.Item(0).Status()
                    ' Pending states are shown like the state they are moving to. For example,
                    ' StopPending draws the stopped icon and enables Start. ContinuePending
                    ' matches no case, so the icon and link states from the previous poll stay
                    ' while the label text still updates.
                    Select Case stsService
                        Case ServiceControllerStatus.Running, ServiceControllerStatus.StartPending
                            picStatus.Image = My.Resources.Resources.server_running
                            lnkPause.Text = "Pause Service"
                            lnkStart.Enabled = False : picStart.Enabled = False
                            lnkStop.Enabled = True : picStop.Enabled = True
                            lnkPause.Enabled = True : picPause.Enabled = True
                            lnkRestart.Enabled = True : picRestart.Enabled = True
                            lblStatus.ForeColor = Color.DarkGreen
                        Case ServiceControllerStatus.Paused, ServiceControllerStatus.PausePending
                            picStatus.Image = My.Resources.Resources.server_pause
                            lnkPause.Text = "Continue Service"
                            lnkStart.Enabled = False : picStart.Enabled = False
                            lnkStop.Enabled = True : picStop.Enabled = True
                            lnkPause.Enabled = True : picPause.Enabled = True
                            lnkRestart.Enabled = True : picRestart.Enabled = True
                            lblStatus.ForeColor = Color.Gray
                        ' Restart stays enabled for a stopped service because RestartService calls
                        ' Start even when the service is already stopped.
                        Case ServiceControllerStatus.Stopped, ServiceControllerStatus.StopPending
                            picStatus.Image = My.Resources.Resources.server_stop
                            lnkPause.Text = "Pause Service"
                            lnkStart.Enabled = True : picStart.Enabled = True
                            lnkStop.Enabled = False : picStop.Enabled = False
                            lnkPause.Enabled = False : picPause.Enabled = False
                            lnkRestart.Enabled = True : picRestart.Enabled = True
                            lblStatus.ForeColor = Color.Red
                    End Select
                    ' The raw enum name is shown, for example "StopPending", whichever case above
                    ' was taken.
                    lblStatus.Text = stsService.ToString
                    ' Reading the startup mode has its own Try, so if only that read fails, the
                    ' status and links above keep their new values and just this label reports the
                    ' error.
                    Try
                        lblStartupMode.Text = Services.Item(0).Startup.ToString
                    Catch ex As Exception
                        lblStartupMode.Text = "Unknown (" + ex.Message + ")"
                    End Try
                Else
                    ' Exit Sub skips the shared status reset below. The links and icon keep their
                    ' designer or last-set state for a multi-service selection.
                    lblStatus.Text = "Multiple Server Selection"
                    lblStartupMode.Text = "Multiple Server Selection"
                    Exit Sub
                End If
            Catch ex As Exception
                ' Any failure reading the status puts the dialog in an "unavailable" state with
                ' every link enabled, so the user can still try Start, Stop, Pause or Restart.
                picStatus.Image = My.Resources.Resources.server_denied
                lnkPause.Text = "Pause Service"
                lnkStart.Enabled = True : picStart.Enabled = True
                lnkStop.Enabled = True : picStop.Enabled = True
                lnkPause.Enabled = True : picPause.Enabled = True
                lnkRestart.Enabled = True : picRestart.Enabled = True
                lblStatus.Text = "Unavailable... (" + ex.Message + ")"
                lblStatus.ForeColor = Color.Gray
                lblStartupMode.Text = "Unknown (" + ex.Message + ")"
            End Try

        Catch err As Exception
            ActivityLogger.Exception(err, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub
#End Region
#Region "Services"
    Private Sub lnkStart_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkStart.LinkClicked
        ' The flag is set before anything else in this handler, so it stays True even if building
        ' the action list throws.
        m_bolServiceStatusChanged = True
        Try
            Dim objActionsServiceStart As DynamicActionMethodCollection
            Dim frmActionsServiceStart As DynamicActionForm
            Dim strDescription As String = ""

            ' Count 1 names the service in the description. Any other count, including more than
            ' one, uses the generic text.
            Select Case Services.Count
                Case 1
                    strDescription = "Start '" + Services.Item(0).Name + "' service"
                Case Else
                    strDescription = "Start multiple services"
            End Select
            objActionsServiceStart = New DynamicActionMethodCollection("Start Service", strDescription, My.Resources.Resources.gears_run)
            For Each srvLoop As Service In Services
                ' AddressOf srvLoop.Start binds the delegate to the current srvLoop instance when
                ' the delegate is created, so each action starts its own service and not the last
                ' one in the loop.
                objActionsServiceStart.AddAction("Starting service '" + srvLoop.Name + "' on server '" + srvLoop.Server.Name + "'", New DynamicActionMethod.ActionMethod(AddressOf srvLoop.Start), False, True)
            Next
            frmActionsServiceStart = New DynamicActionForm(objActionsServiceStart)
            frmActionsServiceStart.ShowDialog(Me)
        Catch err As Exception
            ActivityLogger.Exception(err, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    Private Sub lnkPause_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkPause.LinkClicked
        m_bolServiceStatusChanged = True
        Try
            Dim objActionsServicePauseContinue As DynamicActionMethodCollection
            Dim frmActionsServicePauseContinue As DynamicActionForm
            Dim strDescription As String = ""
            Select Case Services.Count
                Case 1
                    strDescription = "Pause '" + Services.Item(0).Name + "' service"
                Case Else
                    strDescription = "Pause multiple services"
            End Select
            objActionsServicePauseContinue = New DynamicActionMethodCollection("Pause Service", strDescription, My.Resources.Resources.gears_pause)
            For Each srvLoop As Service In Services
                ' One link serves both directions: PauseContinue is bound here, while
                ' UpdateStatusAsync sets the link text to "Pause Service" or "Continue Service"
                ' from the current status.
                objActionsServicePauseContinue.AddAction("Pausing service '" + srvLoop.Name + "' on server '" + srvLoop.Server.Name + "'", New DynamicActionMethod.ActionMethod(AddressOf srvLoop.PauseContinue), False, True)
            Next
            frmActionsServicePauseContinue = New DynamicActionForm(objActionsServicePauseContinue)
            frmActionsServicePauseContinue.ShowDialog(Me)
        Catch err As Exception
            ActivityLogger.Exception(err, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub lnkRestart_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRestart.LinkClicked
        m_bolServiceStatusChanged = True
        Try
            Dim mbxResult As DialogResult
            ' Services are matched by name only. The first service whose name equals the
            ' repository server's service name, or its own server's service name, raises one
            ' confirmation for the whole selection. Answering No cancels the restart for every
            ' service.
            For Each srvLoop As Service In Services
                If srvLoop.Name = Servers.SqlManageServer.Service.Name Then
                    mbxResult = MsgBox("You are about to STOP the SQL Server service on you REPOSITORY server," + ControlChars.CrLf + _
                                       "This means you will not be able to connect to your repository server using the BelvoNor Pro application." + ControlChars.CrLf + _
                                       "Are you sure you wish to continue?", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, MsgBoxStyle), Nothing)
                    If mbxResult = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                    ' Exit For stops after the first match, so at most one prompt is shown however
                    ' many matching services are selected.
                    Exit For
                ElseIf srvLoop.Name = srvLoop.Server.Service.Name Then
                    mbxResult = MsgBox("You are about to STOP the SQL Server service on selected servers" + ControlChars.CrLf + _
                                       "Are you sure you wish to continue?", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, MsgBoxStyle), Nothing)
                    If mbxResult = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                    Exit For
                End If
            Next

            ' A restart already running is aborted before the new one starts, so only one
            ' RestartService thread exists and FormClosing joins just that one.
            If Not m_trdRestartService Is Nothing Then
                m_trdRestartService.Abort()
                m_trdRestartService = Nothing
            End If
            m_trdRestartService = New Thread(AddressOf RestartService)
            m_trdRestartService.Start()
        Catch err As Exception
            ActivityLogger.Exception(err, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private m_trdRestartService As Thread
    ''' <summary>
    ''' Runs on its own thread and handles services one after another. For each, it stops the
    ''' service, waits for Stopped, then starts it. A failure on one service is logged, and the loop
    ''' moves on to the next.
    ''' </summary>
    Private Sub RestartService()
        Try
            Dim IntCount As Integer = 0
            For Each srvLoop As Service In Services
                Try
                    ' False is passed here and to Start below, the same as the restart path always
                    ' does. The action-form handlers instead bind Stop and Start through
                    ' DynamicActionMethod.
                    srvLoop.Stop(False)
                    IntCount = 0
                    ' The wait is capped at 31 polls. IntCount goes 0, 1, …, 30, and after the
                    ' 31st sleep it becomes 31 and the Loop While test fails. That gives at most
                    ' 31 × 500 = 15,500 ms per service before Start is called anyway.
                    Do
                        If m_bolClosing Then Exit Do
                        System.Threading.Thread.Sleep(500)
                        ' The status is read after the sleep, so even an already-stopped service
                        ' waits at least 500 ms before being started.
                        If srvLoop.Status = ServiceProcess.ServiceControllerStatus.Stopped Then Exit Do
                        IntCount += 1
                    Loop While IntCount <= 30
                    ' Start is called whether the service reached Stopped or the wait timed out.
                    ' Closing the form waits for this thread, so it is not cut short there.
                    srvLoop.Start(False)
                Catch Err As Exception
                    ActivityLogger.Exception(Err, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
                End Try
            Next
        Catch err As Exception
            ActivityLogger.Exception(err, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same name-based confirmation as Restart before any service is touched. After that,
    ''' stopping runs through the modal DynamicActionForm rather than a background thread.
    ''' </summary>
    Private Sub lnkStop_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkStop.LinkClicked
        m_bolServiceStatusChanged = True
        Try
            For Each srvLoop As Service In Services
                If srvLoop.Name = Servers.SqlManageServer.Service.Name Then
                    Dim mbxResult As DialogResult = _
                        MsgBox("You are about to STOP the SQL Server service on you REPOSITORY server," + ControlChars.CrLf + _
                               "This means you will not be able to connect to your repository server using the BelvoNor Pro application." + ControlChars.CrLf + _
                               "Are you sure you wish to continue?", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, MsgBoxStyle), Nothing)
                    If mbxResult = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                    Exit For
                ElseIf srvLoop.Name = srvLoop.Server.Service.Name Then
                    Dim mbxResult As DialogResult = _
                        MsgBox("You are about to STOP the SQL Server service on selected servers" + ControlChars.CrLf + _
                               "Are you sure you wish to continue?", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, MsgBoxStyle), Nothing)
                    If mbxResult = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                    Exit For
                End If
            Next

            Dim objActionsServiceStop As DynamicActionMethodCollection
            Dim frmActionsServiceStop As DynamicActionForm
            Dim strDescription As String = ""

            Select Case Services.Count
                Case 1
                    strDescription = "Stop '" + Services.Item(0).Name + "' service"
                Case Else
                    strDescription = "Stop multiple services"
            End Select
            objActionsServiceStop = New DynamicActionMethodCollection("Stop Service", strDescription, My.Resources.Resources.gears_stop)
            For Each srvLoop As Service In Services
                ' Stop is bound per service instance, just as Start and PauseContinue are in the
                ' other handlers. No Restart-style wait loop follows, because the action form runs
                ' the stops.
                objActionsServiceStop.AddAction("Stopping service '" + srvLoop.Name + "' on server '" + srvLoop.Server.Name + "'", New DynamicActionMethod.ActionMethod(AddressOf srvLoop.Stop), False, True)
            Next
            frmActionsServiceStop = New DynamicActionForm(objActionsServiceStop)
            frmActionsServiceStop.ShowDialog(Me)

        Catch err As Exception
            ActivityLogger.Exception(err, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try


    End Sub
#End Region

#Region "New Form Service Status"
    ''' <summary>
    ''' Every member reads the collection through this property. It is fixed by the constructor and
    ''' is never Nothing or empty after construction succeeds.
    ''' </summary>
    Private ReadOnly Property Services() As BelvoNor.Engine.Base.ServiceCollection
        Get
            Return m_colServices
        End Get
    End Property
    Private m_colServices As BelvoNor.Engine.Base.ServiceCollection
    Public Sub New(ByVal colServices As BelvoNor.Engine.Base.ServiceCollection)
        MyBase.New()
        InitializeComponent()
        ' This is a shared Control setting, so it changes cross-thread call checking for every
        ' control in the process, not just this dialog.
        Control.CheckForIllegalCrossThreadCalls = False
        m_colServices = colServices
        ' A missing or empty collection fails construction. The rest of the class can then assume
        ' Services.Item(0) exists.
        If m_colServices Is Nothing Then Throw New Exception("Unable to read services")
        ' Count 1 names the service and its server in the title and subtitle. Any larger count
        ' gets the multi-service wording.
        Select Case Services.Count
            Case 0
                Throw New Exception("No services were loaded")
            Case 1
                Me.Title = " '" + Services.Item(0).Name + "' Service Controller"
                Me.SubTitle = "Manage '" + Services.Item(0).Name + "' service on server '" + Services.Item(0).Server.Name + "'"
            Case Else 'Multi instance
                Me.Title = " Multiple Service Controller"
                Me.SubTitle = "Manage services on multiple servers"
        End Select
    End Sub

    ''' <summary>
    ''' A restart in progress is waited for first, so a stopped service is started again, then
    ''' StopAutoUpdate ends the polling, so no thread keeps working on the controls after close.
    ''' </summary>
    Private Sub ezmsServiceStatusPopup_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not m_trdRestartService Is Nothing Then
                ' Join blocks the closing thread until RestartService has finished every service,
                ' which for each one can mean up to about 15.5 seconds of waiting for Stopped.
                m_trdRestartService.Join()
                m_trdRestartService = Nothing
            End If
        Catch err As Exception
            ActivityLogger.Exception(err, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
        StopAutoUpdate()
    End Sub
    ''' <summary>
    ''' Order matters: static details are filled first, then polling starts. The first status
    ''' refresh therefore comes from the background thread's first Invoke, not from this handler.
    ''' </summary>
    Private Sub frmServiceControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Errors from LoadValues are logged inside it, so polling still starts even if a
            ' detail such as the logon account cannot be read.
            LoadValues()
            StartAutoUpdate()
        Catch err As Exception
            ActivityLogger.Exception(err, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the details that do not change while the dialog is open. A single service gets its
    ''' name, description and logon account, and a multi-service selection gets the generic heading
    ''' with blank description and logon.
    ''' </summary>
    Private Sub LoadValues()

        Try
            ' Count is at least 1 here because the constructor rejects an empty collection, so
            ' Case Else only covers several services.
            Select Case Services.Count
                Case 1
                    lblServiceName.Text = Services.Item(0).Name + " service controller"
                    txtDescription.Text = Services.Item(0).Description
                    lblServiceLogon.Text = Services.Item(0).Security.ToString
                Case Else
                    lblServiceName.Text = "Multiple services controller"
                    txtDescription.Text = ""
                    lblServiceLogon.Text = ""
            End Select
        Catch err As Exception
            ActivityLogger.Exception(err, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub
#End Region

End Class
