' Handles the main console window's background work and navigation: startup script distribution,
' silent server logins, the activity log, MDI page switching, tree events, menu commands and
' database restore. The distribution methods build a queue of actions from .sql files, one entry
' per server per script, and hand it to an action form, marshalling onto the UI thread when
' needed. Tree selection drives MainSelectionManagementCenter, which fetches a cached page through
' GetOpenFormType and shows it through SetSelectedMdi. OpenForms holds one page instance per form
' type, and two lock objects serialize page switching and selection handling.
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base
Imports System.Threading
Imports System.Data.SqlClient
Imports BelvoNor.Engine
Imports System.IO

Partial Public Class frmEntMainPage
    Inherits System.Windows.Forms.Form

    '''''
    'Distribute all servers scripts / restart if required
    '''''
    Private Sub StartDistributeScriptsOnce(ByVal state As Object)
        ' Any exception is logged, and a failure here shows no form.
        Try
            ' Set only when an action is queued, so an empty or missing folder opens no form.
            Dim boolScriptFound As Boolean = False
            ' Actions are queued in the order added. For a shared script, the per-server execute
            ' actions are queued before its delete action.
            Dim objDynamicActions As New DynamicActionMethodCollection("Distribute Scripts Once", "Distributes pending scripts once and deletes the files", Nothing)
            '''''
            If System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\DistributeOnce") = True Then
                ' Only .sql files directly in the folder are shared by all servers. With 2 servers
                ' and 1 script, three actions are queued: execute on each server, then delete.
                For Each strFile As String In System.IO.Directory.GetFiles(My.Application.Info.DirectoryPath & "\DistributeOnce", "*.sql", IO.SearchOption.TopDirectoryOnly)
                    boolScriptFound = True
                    '''''
                    For Each objServer As SQLServer In Servers.Servers.Values
                        objDynamicActions.AddAction("Executing script (" & GetFileName(strFile) & ") on server '" & objServer.Name & "'", AddressOf objServer.ExecuteScriptFile, False, strFile)
                    Next
                    objDynamicActions.AddAction("Deleting script file (" & GetFileName(strFile) & ")", AddressOf DeleteScriptFile, False, strFile)
                Next
                ' Each server may also have its own subfolder, named by NameForFiles, whose
                ' scripts are queued only for that server.
                For Each objServer As SQLServer In Servers.Servers.Values
                    If System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\DistributeOnce\" & objServer.NameForFiles) = True Then
                        For Each strFile As String In System.IO.Directory.GetFiles(My.Application.Info.DirectoryPath & "\DistributeOnce\" & objServer.NameForFiles, "*.sql", IO.SearchOption.TopDirectoryOnly)
                            boolScriptFound = True
                            objDynamicActions.AddAction("Executing server script (" & GetFileName(strFile) & ") on server '" & objServer.Name & "'", AddressOf objServer.ExecuteScriptFile, False, strFile)
                            objDynamicActions.AddAction("Deleting server script file (" & GetFileName(strFile) & ")", AddressOf DeleteScriptFile, False, strFile)
                        Next
                        ' Set even when the subfolder holds no .sql files, so an empty server
                        ' folder still opens the form to remove the directory.
                        boolScriptFound = True
                        ' Directory removal is queued after all of this folder's script and delete
                        ' actions.
                        objDynamicActions.AddAction("Removing server '" & objServer.Name & "' script directory", AddressOf RemoveScriptDirectory, False, My.Application.Info.DirectoryPath & "\DistributeOnce\" & objServer.NameForFiles)
                    End If
                Next
            End If
            'Show distribute scripts form
            If boolScriptFound = True Then
                ' The state parameter fits a thread-pool or timer callback signature, so this code
                ' can run off the UI thread.
                Dim objActionsForm As New DynamicActionForm(objDynamicActions)
                ' When called off the UI thread, showing goes through Invoke. Invoke blocks until
                ' ShowActionsForm has run on the UI thread.
                If Me.InvokeRequired Then
                    Dim d As New ShowActionsFormDelegate(AddressOf ShowActionsForm)
                    Me.Invoke(d, New Object() {objActionsForm})
                Else
                    ShowActionsForm(objActionsForm)
                End If
            End If
        Catch ex As Exception
            ' Logs under this method's own name. No form is shown for a failed scan.
            ActivityLogger.Exception(ex, "", System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub
    '''''
    'Distribute scripts always
    '''''
    Private Sub StartDistributeScriptsAlways(ByVal state As Object)
        ' Mirrors StartDistributeScriptsOnce, but no delete or remove actions are queued, so the
        ' same scripts run again every time this method is called.
        Try
            Dim boolScriptFound As Boolean = False
            Dim objDynamicActions As New DynamicActionMethodCollection("Distribute Scripts", "Distributes pending scripts on all servers", Nothing)
            '''''
            If System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\DistributeAlways") = True Then
                ' With 3 servers and 2 shared scripts, six execute actions are queued, grouped by
                ' script.
                For Each strFile As String In System.IO.Directory.GetFiles(My.Application.Info.DirectoryPath & "\DistributeAlways", "*.sql", IO.SearchOption.TopDirectoryOnly)
                    boolScriptFound = True
                    For Each objServer As SQLServer In Servers.Servers.Values
                        objDynamicActions.AddAction("Executing script (" & GetFileName(strFile) & ") on server '" & objServer.Name & "'", AddressOf objServer.ExecuteScriptFile, False, strFile)
                    Next
                Next
                For Each objServer As SQLServer In Servers.Servers.Values
                    ' Server-specific scripts come from a subfolder named by NameForFiles and are
                    ' queued only for that server.
                    If System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\DistributeAlways\" & objServer.NameForFiles) = True Then
                        For Each strFile As String In System.IO.Directory.GetFiles(My.Application.Info.DirectoryPath & "\DistributeAlways\" & objServer.NameForFiles, "*.sql", IO.SearchOption.TopDirectoryOnly)
                            boolScriptFound = True
                            objDynamicActions.AddAction("Executing server script (" & GetFileName(strFile) & ") on server '" & objServer.Name & "'", AddressOf objServer.ExecuteScriptFile, False, strFile)
                        Next
                    End If
                Next
            End If
            'Show distribute scripts form
            If boolScriptFound = True Then
                Dim objActionsForm As New DynamicActionForm(objDynamicActions)
                ' Same UI-thread marshalling as StartDistributeScriptsOnce.
                If Me.InvokeRequired Then
                    Dim d As New ShowActionsFormDelegate(AddressOf ShowActionsForm)
                    Me.Invoke(d, New Object() {objActionsForm})
                Else
                    ShowActionsForm(objActionsForm)
                End If
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, "", System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub
    ''' <summary>
    ''' Matches ShowActionsForm's signature so Invoke can call it with the form as its single
    ''' argument.
    ''' </summary>
    Private Delegate Sub ShowActionsFormDelegate(ByRef objActionsForm As DynamicActionForm)
    ''' <summary>
    ''' Errors from showing or focusing are swallowed, so a failure here leaves the caller's flow
    ''' undisturbed.
    ''' </summary>
    Private Sub ShowActionsForm(ByRef objActionsForm As DynamicActionForm)
        Try
            objActionsForm.Show()
            objActionsForm.Focus()
        Catch ex As Exception
        End Try
    End Sub
    '''''
    ' Silent login thread 
    Private Sub StartSilentLoginThread()
        ' Any earlier login thread held in m_trdSilentLogin is aborted first, so this field tracks
        ' at most one running login thread.
        Try
            If m_trdSilentLogin Is Nothing = False Then
                m_trdSilentLogin.Abort()
                m_trdSilentLogin = Nothing
            End If
            ' StartSilentLogin runs on a new thread, so the caller is not held up by the logins
            ' and their pauses.
            m_trdSilentLogin = New System.Threading.Thread(AddressOf StartSilentLogin)
            m_trdSilentLogin.Start()
        Catch ex As Exception
            ActivityLogger.Exception(ex, "", System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing when no login thread is recorded; otherwise aborts it and clears the field.
    ''' </summary>
    Private Sub StopSilentLoginThread()
        Try
            If m_trdSilentLogin Is Nothing = False Then
                m_trdSilentLogin.Abort()
                m_trdSilentLogin = Nothing
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, "", System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub
    '''''
    'Source Server Login
    Private Sub StartSilentLogin()
        'Get servers to be logged
        Try
            ' Cleared first, so the field never points at a login object from an earlier run.
            m_objSilentLogin = Nothing
            ' Names are copied into a separate Collection before any login. Each name is then
            ' looked up again and skipped if Servers.Item returns Nothing for it.
            Dim colServers As New Collection
            For Each objServer As SQLServer In Servers.Servers.Values
                colServers.Add(objServer.Name)
            Next
            For Each strServer As String In colServers
                ' Each server has its own Try, so one failed login is logged and the loop moves on
                ' to the next server.
                Try
                    If Servers Is Nothing = False Then
                        If Servers.Item(strServer) Is Nothing = False Then
                            ' m_objSilentLogin is replaced for each server, so after the loop it
                            ' refers to the last login attempted.
                            m_objSilentLogin = New clsActionLogin(Servers.Item(strServer))
                            m_objSilentLogin.Login()
                        End If
                    End If
                Catch ex As Exception
                    ActivityLogger.Exception(ex, "", System.Reflection.MethodBase.GetCurrentMethod().Name)
                End Try
                ' Pauses one second after every server, successful or not. Three servers take at
                ' least three seconds plus login time.
                System.Threading.Thread.Sleep(1000)

            Next
        Catch ex As Exception
            ' Catches failures outside the per-server handling, such as reading the server list.
            ActivityLogger.Exception(ex, "", System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub


    '''''
    'Manage Activity Log
    '''''
    Public Sub WriteActivityLog(ByVal strMessage As String, ByVal clrColor As Color)
        ' The caret moves to the end with an empty selection before the colour is set, so only the
        ' appended text takes clrColor. For example, "Connected" becomes ">" + current time + " |
        ' Connected" plus a newline.
        Try
            txtActivityLog.SelectionStart = txtActivityLog.TextLength
            txtActivityLog.SelectionLength = 0
            txtActivityLog.SelectionColor = clrColor
            txtActivityLog.AppendText(">" & Now.ToString & " | " & strMessage & vbNewLine)
        Catch ex As Exception
            'If the forms is disposed we will get here
        End Try
    End Sub
    '''''
    'Manage MDI form creation
    '''''
    Private m_bolShowAdvancedSettings As Boolean = False
    ''' <summary>
    ''' Set false here and not changed in this file.
    ''' </summary>
    Private m_bolManageRepositoryServer As Boolean = False
    Private m_strRepositoryServerName As String = ""
    ''' <summary>
    ''' Created on first access, so callers never see Nothing.
    ''' </summary>
    Private ReadOnly Property OpenForms() As Dictionary(Of Type, frmMdiBaseForm)
        Get
            If m_dicOpenForms Is Nothing Then m_dicOpenForms = New Dictionary(Of Type, frmMdiBaseForm)
            Return m_dicOpenForms
        End Get
    End Property
    ''' <summary>
    ''' Returns one cached instance per form type. A disposed instance is dropped and the recursive
    ''' call creates a fresh one through Activator.CreateInstance, which needs a parameterless
    ''' constructor. A new form is cached but neither parented nor shown here.
    ''' </summary>
    Private ReadOnly Property GetOpenFormType(ByVal objType As Type) As frmMdiBaseForm
        Get
            If OpenForms.ContainsKey(objType) = True Then
                If OpenForms(objType).IsDisposed = True Then
                    OpenForms.Remove(objType)
                    Return GetOpenFormType(objType)
                Else
                    Return OpenForms(objType)
                End If
            Else
                Dim objForm = Activator.CreateInstance(objType)
                OpenForms.Add(objType, objForm)
                Return objForm
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns the first visible MDI child in MdiChildren order, or Nothing when none is visible.
    ''' </summary>
    Public ReadOnly Property CurrentOpenMdi() As frmMdiBaseForm
        Get
            For Each objForm As frmMdiBaseForm In MdiChildren
                If objForm.Visible = True Then
                    Return objForm
                End If
            Next
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Each Close has its own Try, so one failing child does not stop the others from closing.
    ''' </summary>
    Public Sub CloseAllMdiChilds()
        Try
            For Each objForm As Form In Me.MdiChildren
                Try
                    objForm.Close()
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Serializes SetSelectedMdi so two callers cannot interleave hiding and showing pages.
    ''' </summary>
    Private m_objSetSelectedMdiLock As New Object
    ''' <summary>
    ''' Hides every other visible child, attaches the form to this window if needed, maximizes it,
    ''' shows it, refreshes it and sets the header, in that order.
    ''' </summary>
    Public Sub SetSelectedMdi(ByRef objMdiBaseForm As frmMdiBaseForm, ByVal strTitleText As String)
        SyncLock m_objSetSelectedMdiLock
            Try
                For Each objForm As frmMdiBaseForm In MdiChildren
                    If objForm Is objMdiBaseForm = False Then
                        If objForm.Visible = True Then
                            objForm.Hide()
                        End If
                    End If
                Next
                '''''
                'Make sure the form is open and visible
                '''''
                If objMdiBaseForm.MdiParent Is Me = False Then
                    ' Only assigned when different, so the parent is not reassigned for an already
                    ' attached page.
                    objMdiBaseForm.MdiParent = Me
                End If
                ' Maximized before showing, so the page appears full-size.
                If objMdiBaseForm.WindowState <> FormWindowState.Maximized Then objMdiBaseForm.WindowState = FormWindowState.Maximized
                '''''
                'Make sure activity log is at back
                '''''
                If pnlActivityLog.Visible = True Then
                    ' A visible log panel is hidden while the page is shown and then made visible
                    ' again. A hidden panel stays hidden.
                    pnlActivityLog.Visible = False
                    If objMdiBaseForm.Visible = False Then objMdiBaseForm.Show()
                    pnlActivityLog.Visible = True
                Else
                    If objMdiBaseForm.Visible = False Then objMdiBaseForm.Show()
                End If
                '''''
                'Refresh page
                '''''
                objMdiBaseForm.ForceRefresh()
                '''''
                'Set page header
                '''''
                pnlTitle.TitleText = strTitleText
            Catch ex As Exception
                ' Logs with this form's type name as the source. The lock is still released by
                ' SyncLock.
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
            End Try
        End SyncLock
    End Sub
    '''''
    'Management center selection manager
    '''''
    Private m_objMainSelectionManagementCenterLock As New Object
    ''' <summary>
    ''' Empty selection falls back to SetSelection() with no arguments. Server and Database
    ''' selections map to their management pages, and any other selection type changes nothing.
    ''' </summary>
    Private Sub MainSelectionManagementCenter()
        ' SyncLock is re-entrant on the same thread, so the recursive call for a group does not
        ' deadlock.
        SyncLock m_objMainSelectionManagementCenterLock
            '''''
            'Verify reslection is set and if not select the selection
            '''''
            If UsrTreeServer1.SelectedItems.Count = 0 Then UsrTreeServer1.SetSelection()
            '''''
            'Display selection
            '''''
            Select Case UsrTreeServer1.SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Server
                    SetSelectedMdi(GetOpenFormType(frmMgmCenterServer.GetType), "Management Center: Server")
                Case TreeSelection.TreeSelectionTypeEnum.Database
                    SetSelectedMdi(GetOpenFormType(frmMgmCenterDatabase.GetType), "Management Center: Database")
                Case TreeSelection.TreeSelectionTypeEnum.Group
                    ' Replaces the group selection with the first item listed under that group,
                    ' then re-runs this method to display that item.
                    UsrTreeServer1.SetSelection(UsrTreeServer1.SelectedItems(0).GroupName, UsrTreeServer1(UsrTreeServer1.SelectedItems(0).GroupName)(0).Text)
                    MainSelectionManagementCenter()
            End Select
        End SyncLock
    End Sub
    '''''
    'Tree double click
    '''''
    Private Sub UsrTreeServer1_TreeDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles UsrTreeServer1.TreeDoubleClick
        ' The tree is disabled while the event is handled. Finally re-enables it even after an
        ' exception.
        Try
            UsrTreeServer1.Enabled = False
            If CurrentOpenMdi Is Nothing = False Then
                If UsrTreeServer1.SelectedItems.Count = 1 Then
                    Select Case UsrTreeServer1.SelectedItems(0).SelectionType
                        ' Acts only when exactly one table or system table is selected and the
                        ' visible page is frmQuery. In that case it switches the main menu to
                        ' "Multi-Server Scripting".
                        Case TreeSelection.TreeSelectionTypeEnum.Table, TreeSelection.TreeSelectionTypeEnum.SystemTable
                            If CurrentOpenMdi Is Nothing = False Then
                                If CurrentOpenMdi.GetType Is GetType(frmQuery) Then
                                    SetMainMenuSelection("Multi-Server Scripting")
                                End If
                            End If
                    End Select
                End If
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        Finally
            UsrTreeServer1.Enabled = True
        End Try
    End Sub
    '''''
    'Tree click
    '''''
    Private Sub UsrTreeServer1_TreeAfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles UsrTreeServer1.TreeAfterSelect
        ' Disabled during handling and re-enabled in Finally, same as the double-click handler.
        Try
            UsrTreeServer1.Enabled = False
            ' A tree click changes the page only while a management center page is visible. Other
            ' pages ignore it.
            If CurrentOpenMdi Is Nothing = False Then
                'If the currently open page is a management center display corresponding selection
                If (CurrentOpenMdi.GetType Is GetType(frmMgmCenterDatabase) Or CurrentOpenMdi.GetType Is GetType(frmMgmCenterServer)) = True Then MainSelectionManagementCenter()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        Finally
            UsrTreeServer1.Enabled = True
        End Try
    End Sub
    '''''
    'Menu bar
    '''''
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Try
            Me.Close()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' The defaults page opens non-modally, and only after the user confirms with OK.
    ''' </summary>
    Private Sub mnuMaintenanceRulesDefaultsRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMaintenanceRulesDefaultsRestore.Click
        Try
            If MsgBox("This activity will apply AlneTro SQL default settings. Any changes you made will be cleared", vbOKCancel Or vbCritical Or vbQuestion) = DialogResult.OK Then
                Dim objPage As New frmActionRulesDefaults
                objPage.Show()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub
    '''''
    'Verify Servers Connection Thread
    '''''
    Private m_bolInitializing As Boolean = True
    ''' <summary>
    ''' Not read anywhere in this file.
    ''' </summary>
    Private m_intAutoCheckConnectionsDelay As Integer = 1000
    Private m_bolAutoCheckConnections As Boolean = False
    ''' <summary>
    ''' Settings load inside a Try, so a bad setting is logged and m_bolInitializing is still
    ''' cleared.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        ' Both debug menu entries start hidden.
        mnuDebug.Visible = False
        mnuDebugExecute.Visible = False

        '''''
        'Set menu options
        '''''
        Try
            mnuViewShowSystemDatabases.Checked = My.Settings.ShowSystemDatabase
            mnuViewShowSampleDatabases.Checked = My.Settings.ShowSampleDatabase
            mnuMainMenuBar.Height = My.Settings.MainMenuBarHeight
            ' Publishes this form and its server tree to shared fields.
            GlobalMainPage = Me
            GlobalTreeServer = UsrTreeServer1
            ActivityLogger.VerifyLogFileRowCount()
            ' Calls the handler directly with Nothing arguments, so its logic runs once at startup
            ' without a menu event.
            mnuConsoleShowActivityLog_CheckedChanged(Nothing, Nothing)
            pnlLeft.Width = My.Settings.MainPageLeftPanelWidth
            If My.Settings.MainPageWindowMaximized = True Then
                Me.WindowState = FormWindowState.Maximized
            Else
                Me.WindowState = FormWindowState.Normal
                ' A non-maximized start always uses a fixed 1024 by 737 window, not a saved size.
                Me.Size = New Size(1024, 737)
            End If
            mnuOptionsMultiServerScriptsReportQueryText.Checked = My.Settings.MultiServerScriptingReportQueryText
            mnuAutoCloseSuccessfullActions.Checked = My.Settings.AutoCloseSuccessfullActions
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
        ' Stays True while the menu checks above are assigned, and becomes False only once the
        ' constructor finishes.
        m_bolInitializing = False
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Try
            Dim ezmsInfo As New ezmsAbout
            ezmsInfo.ShowDialog(Me)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Needs exactly one tree selection. A server starts a new-register restore into that server,
    ''' and a database starts an in-place restore of itself. Any other count or type throws, and the
    ''' message goes through ActivityLogger.
    ''' </summary>
    Public Sub RestoreRegistered()
        Try
            '''''
            'Display restore wizard
            '''''
            If UsrTreeServer1.SelectedItems.Count <> 1 Then Throw New Exception("Please select a single server/database for restore operation")
            '''''
            Select Case UsrTreeServer1.SelectedItems.Item(0).SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Server
                    ' ServerAdministrator rights are checked before the wizard opens.
                    Servers.Item(UsrTreeServer1.SelectedItems.Item(0).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
                    Dim objRestoreWizard As New ezmsRestoreDatabaseWizard(UsrTreeServer1.SelectedItems.Item(0), DatabaseBASE.RestoreWizardTypeEnum.NewRegister)
                    objRestoreWizard.Settings.Type = DatabaseBASE.RestoreWizardTypeEnum.NewRegister
                    objRestoreWizard.InitPages()
                    If objRestoreWizard.ShowDialog = DialogResult.OK Then
                        ' A backup of type "DATA" restores as data. Every other type value,
                        ' whatever it is, restores as log.
                        Dim objRestoreFrom As frmActionRestore.RestoreFromTypeEnum
                        Select Case objRestoreWizard.Settings.SelectedBackupHistory.Type
                            Case "DATA"
                                objRestoreFrom = frmActionRestore.RestoreFromTypeEnum.Data
                            Case Else
                                objRestoreFrom = frmActionRestore.RestoreFromTypeEnum.Log
                        End Select
                        ' The source server and database come from the wizard, and the target is
                        ' the selected server under the wizard's new database name. The
                        ' pre-restore backup options are fixed to off, empty and zero.
                        Dim objActionRestore As New frmActionRestore(objRestoreFrom, objRestoreWizard.RestoreFromServerName, UsrTreeServer1.SelectedItems.Item(0).ServerName, objRestoreWizard.RestoreFromDatabaseName, objRestoreWizard.Settings.NewDatabaseName, True, objRestoreWizard.Settings.BackupFileName, objRestoreWizard.Settings.BackupFilePosition, Nothing, objRestoreWizard.Settings.BackupSetId, objRestoreWizard.Settings.NewDatabaseDataLocation, objRestoreWizard.Settings.NewDatabaseLogLocation, False, "", 0, False, objRestoreWizard.Settings.KeepOpen)
                        objActionRestore.Show()
                    End If
                Case TreeSelection.TreeSelectionTypeEnum.Database
                    ' Only DatabaseAdministrator rights are needed when restoring an existing
                    ' database.
                    Servers.Item(UsrTreeServer1.SelectedItems.Item(0).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
                    Dim objRestoreWizard As New ezmsRestoreDatabaseWizard(UsrTreeServer1.SelectedItems.Item(0), DatabaseBASE.RestoreWizardTypeEnum.Registered)
                    objRestoreWizard.Settings.Type = DatabaseBASE.RestoreWizardTypeEnum.Registered
                    objRestoreWizard.InitPages()
                    If objRestoreWizard.ShowDialog = DialogResult.OK Then
                        Dim objRestoreFrom As frmActionRestore.RestoreFromTypeEnum
                        Select Case objRestoreWizard.Settings.SelectedBackupHistory.Type
                            Case "DATA"
                                objRestoreFrom = frmActionRestore.RestoreFromTypeEnum.Data
                            Case Else
                                objRestoreFrom = frmActionRestore.RestoreFromTypeEnum.Log
                        End Select
                        ' Source and target server and database are both the selection itself. The
                        ' wizard's backup settings decide whether a backup is taken before
                        ' restoring.
                        Dim objActionRestore As New frmActionRestore(objRestoreFrom, UsrTreeServer1.SelectedItems.Item(0).ServerName, UsrTreeServer1.SelectedItems.Item(0).ServerName, UsrTreeServer1.SelectedItems.Item(0).DatabaseName, UsrTreeServer1.SelectedItems.Item(0).DatabaseName, False, objRestoreWizard.Settings.BackupFileName, objRestoreWizard.Settings.BackupFilePosition, Nothing, objRestoreWizard.Settings.BackupSetId, objRestoreWizard.Settings.NewDatabaseDataLocation, objRestoreWizard.Settings.NewDatabaseLogLocation, objRestoreWizard.Settings.PerformBackup, objRestoreWizard.Settings.BackupLocation, objRestoreWizard.Settings.BackupExpirationDays, objRestoreWizard.Settings.BackupCompress, objRestoreWizard.Settings.KeepOpen)
                        objActionRestore.Show()
                    End If
                Case Else
                    Throw New Exception("Select Server or Database only")
            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
End Class
