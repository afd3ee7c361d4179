' Runs the main console window's startup and shutdown. On load it logs the start, starts the
' connection checks and runs a login loop. The loop makes sure a repository server is registered,
' builds EnterpriseModule.Servers from the first registered server and shows the main login form.
' After a successful login, StartSQLManage refreshes the global suites, asks to register servers
' when none exist and opens the dashboard, while MainMenuButtonAllowed follows the user's security
' privileges. Fields such as m_bolShowAdvancedSettings, m_bolManageRepositoryServer and the
' m_strRepository values are written by the repository prompt and read later in the same startup
' run, and closing saves the layout before ending the process.
Imports System.IO
Imports System.Threading
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro


Partial Public Class frmEntMainPage
    Inherits System.Windows.Forms.Form


#Region " Menu events "

#End Region


#Region " SQL Manage functions "

    ''' <summary>
    ''' Returns True without showing anything when a repository server is already registered and
    ''' ConnectionFlag is True. Otherwise it shows the repository login dialog, registers the
    ''' entered server and copies the dialog's choices into form fields. Cancelling throws into the
    ''' local catch, which logs, closes the form and returns False, so every caller must stop on
    ''' False.
    ''' </summary>
    Private Function VerifySQLManage(Optional ByVal ConnectionFlag As Boolean = True) As Boolean
        Dim SQLManage As SQLManageRegistry

        'Verify the repository servers is defined

        SQLManage = New SQLManageRegistry("SQL Manage Enterprise")
        ' Either no registered server or a forced re-prompt opens the dialog. For example, Count=3
        ' with ConnectionFlag=False still shows it.
        If SQLManage.Servers.Count = 0 Or ConnectionFlag = False Then
            Try
                Dim ezmsConnection As New ezmsAlneTroRepositoryLogin

                Dim RetVal As DialogResult

                RetVal = ezmsConnection.ShowDialog(Me)

                If RetVal = Windows.Forms.DialogResult.OK Then
                    SQLManage = New SQLManageRegistry("SQL Manage Enterprise")
                    SQLManage.Servers.AddServer(ezmsConnection.ServerName, ezmsConnection.SqlAuthentication, ezmsConnection.UserName, ezmsConnection.Password, ezmsConnection.UseOleDb)
                Else
                    ' The message is logged by the catch below, which then closes the form, so
                    ' declining the repository login ends the session.
                    Throw New Exception("In order to use BelvoNor Pro, you must first login to your AlneTro SQL repository server")
                End If

                ' Reached only after OK. SQLManageMainLogin reads m_bolShowAdvancedSettings to
                ' open advanced settings once the main login succeeds.
                m_bolShowAdvancedSettings = ezmsConnection.ShowAdvancedSettings
                m_bolManageRepositoryServer = ezmsConnection.ManageThisServer

                ' The repository credentials are kept only when the user chose to manage that
                ' server. StartSQLManage uses them to open a login for it when the server
                ' collection is empty.
                If m_bolManageRepositoryServer = True Then
                    m_strRepositoryServerName = ezmsConnection.ServerName
                    m_bolRepositorySqlAuthentication = ezmsConnection.SqlAuthentication
                    m_strRepositoryUserName = ezmsConnection.UserName
                    m_strRepositoryPassword = ezmsConnection.Password
                    m_bolRepositoryUseOleDb = ezmsConnection.UseOleDb
                End If

                Return True

            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
                ' Closing raises FormClosing and then FormClosed, which ends the process.
                Me.Close()
                Return False
            End Try
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Kills the current process once the form has closed, so any threads or queued work still
    ''' running end with it. A failure to kill is ignored.
    ''' </summary>
    Private Sub frmEntMainPage_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            System.Diagnostics.Process.GetCurrentProcess.Kill()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Shutdown order is child windows first, then the silent-login thread, the connection
    ''' auto-checks, the saved layout and finally the log entry. Each step has its own Try, so a
    ''' failure in one step does not skip the later ones.
    ''' </summary>
    Private Sub frmEntMainPage_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        CloseAllMdiChilds()

        Try
            ' The field is cleared after the abort, so a second pass through closing does not
            ' abort it again.
            If m_trdSilentLogin Is Nothing = False Then
                m_trdSilentLogin.Abort()
                m_trdSilentLogin = Nothing
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

        Try
            StopAutoCheckConnections()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

        Try
            My.Settings.MainMenuBarHeight = Me.mnuMainMenuBar.Height

            ' The first comparison yields a Boolean that is then compared to True, so the setting
            ' simply records whether the window is maximized.
            If Me.WindowState = FormWindowState.Maximized = True Then
                My.Settings.MainPageWindowMaximized = True
            Else
                My.Settings.MainPageWindowMaximized = False
            End If

            My.Settings.MainPageLeftPanelWidth = Me.pnlLeft.Width
            ' Persists the menu height, the maximized flag and the panel width for the next start.
            My.Settings.Save()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

        Try
            ActivityLogger.Information("BelvoNor Pro version " & SQLManageModulePro.Version & " is closing...", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmEntMainPage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The window is shown before the login sequence so it sits behind the modal dialogs
            ' that follow, which use Me as their owner.
            Me.Show()

            ActivityLogger.Information("----------------------------------------------------")
            ActivityLogger.Information("BelvoNor Pro version " & SQLManageModulePro.Version & " was started...", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)

            StartAutoCheckConnections()

            ' False means login failures are logged there and not rethrown, so Load's catch does
            ' not see them.
            SQLManageMainLogin(False)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' An empty name is turned into an exception so the catch clears and hides the strip. In VB,
    ''' Nothing compares equal to "", so Nothing also hides it, and any other name shows the strip
    ''' enabled.
    ''' </summary>
    Public Sub UpdateLoginStrip(ByVal strLoginUser As String)
        Try
            If strLoginUser = "" Then Throw New Exception("Empty user login")
            stripUserLogin.Text = strLoginUser
            stripUserLogin.Visible = True
            stripUserLogin.Enabled = True
        Catch ex As Exception
            stripUserLogin.Text = ""
            stripUserLogin.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Loops until a login succeeds or an exception ends the loop. Each pass makes sure a
    ''' repository server exists, builds the server collection and shows the main login form. A
    ''' failed collection build forces the repository prompt and retries, a failed login offers OK
    ''' to pick another server or Cancel to close, and any other exception is logged and ends the
    ''' loop.
    ''' </summary>
    Private Sub SQLManageMainLogin(Optional ByVal bolThrowExceptionOnFailure As Boolean = False)
        Dim bolPass As Boolean
        Dim SQLManage As SQLManageRegistry
        Dim RetVal As DialogResult

        Try
            ' Reset so advanced settings open only when the repository prompt in this run asked
            ' for them.
            m_bolShowAdvancedSettings = False

            ' Cleared before the loop, so the collection stays Nothing if the user abandons the
            ' login.
            EnterpriseModule.Servers = Nothing

            bolPass = False
            While bolPass = False
                Try
                    ' True reuses the registered server without a prompt. False comes back only
                    ' when the user cancelled and the form is closing.
                    If VerifySQLManage(True) = False Then Return

                    SQLManage = New SQLManageRegistry("SQL Manage Enterprise")
                    Try
                        ' Only the server at index 0 is used to build the collection for this
                        ' attempt.
                        EnterpriseModule.Servers = New SQLServerCollection(SQLManage.Servers(0).Name, SQLManage.Servers(0).SqlAuthentication, SQLManage.Servers(0).UserName, SQLManage.Servers(0).Password, SQLManage.Servers(0).UseOleDb, AD)
                    Catch ex1 As Exception
                        ' False forces the repository dialog even though servers exist, so the
                        ' user can enter another server, and Continue While starts a new pass.
                        If VerifySQLManage(False) = False Then Return
                        Continue While
                    End Try

                    If SQLManage.Servers.Count > 0 Then

                        Dim frmActionLogin As frmActionMainLogin

                        frmActionLogin = New frmActionMainLogin(EnterpriseModule.Servers.SqlManageServer)
                        frmActionLogin.ShowDialog(Me)

                        ' An empty LoginException string counts as success, and any text counts as
                        ' a failed login.
                        If frmActionLogin.LoginException = "" Then
                            bolPass = True
                            If m_bolShowAdvancedSettings = True Then
                                ' Opens advanced settings before StartSQLManage when that option
                                ' was chosen in this run's repository prompt.
                                mnuAdvancedSettings_Click(Me, Nothing)
                            End If
                            StartSQLManage()
                        Else
                            ' The MsgBoxResult values OK=1 and Cancel=2 equal the matching
                            ' DialogResult values, so the CType keeps the comparison below
                            ' correct.
                            RetVal = CType(MsgBox("AlneTro SQL was unable to connect to the repository server," & vbCrLf & vbCrLf & "Click 'OK' to select another repository server or" & vbCrLf & "Click 'CANCEL' to quit AlneTro SQL", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question), DialogResult)
                            If RetVal = Windows.Forms.DialogResult.Cancel Then
                                Me.Close()
                            End If
                            ' Forces the repository prompt again while bolPass is still False, so
                            ' the loop repeats.
                            VerifySQLManage(False)
                        End If

                    End If
                Catch ex As Exception
                    ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
                    ' An unexpected error ends the loop instead of retrying.
                    bolPass = True
                End Try
            End While
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            ' The exception is rethrown only when the caller asked for it, and otherwise it is
            ' just logged.
            If bolThrowExceptionOnFailure = True Then
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs after each successful main login. Failures in the suite refresh are logged and startup
    ''' goes on. When the server collection is empty it either opens a login for the repository
    ''' server or asks the user to register servers, then it starts the tree refresh, opens
    ''' Dashboard and queues two script jobs. Any exception shows its message, and OK closes the
    ''' app.
    ''' </summary>
    Private Sub StartSQLManage()

        Try
            Try
                GlobalTreeServer.RefreshMaintenanceSuites()
                GlobalTreeServer.RefreshServerNotificationSuites()
                GlobalTreeServer.RefreshDatabaseNotificationSuites()
            Catch ex As Exception
                ActivityLogger.Exception(ex, "", System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Try

            ' Any one empty field opens the contact dialog. For example, a CompanyName that is
            ' filled with an empty Country still opens it.
            If EnterpriseModule.Servers.SqlManageServer.SQLManage.RepositoryDetails.CompanyName = "" Or EnterpriseModule.Servers.SqlManageServer.SQLManage.RepositoryDetails.Country = "" Or EnterpriseModule.Servers.SqlManageServer.SQLManage.RepositoryDetails.ContactEmail = "" Then
                mnuContactInformation_Click(Me, Nothing)
            End If

            ' Started before the server checks below, so it runs while the user may still be
            ' looking at registration dialogs.
            StartSilentLoginThread()

            ' An empty collection means no servers are connected yet, so the user is offered a way
            ' to add some.
            If EnterpriseModule.Servers.Count = 0 Then

                ' Uses the credentials that VerifySQLManage saved. The list holds only that one
                ' server name and the group name is empty.
                If m_bolManageRepositoryServer = True Then
                    Dim serverList As New Microsoft.VisualBasic.Collection
                    serverList.Add(m_strRepositoryServerName)
                    Dim frmActionLogin As New frmActionMainLogin(serverList, m_bolRepositorySqlAuthentication, m_strRepositoryUserName, m_strRepositoryPassword, m_bolRepositoryUseOleDb, "")
                    ' Shown modeless, so the tree refresh and the rest of startup continue at
                    ' once.
                    frmActionLogin.Show()
                    frmActionLogin.Focus()
                    UsrTreeServer1.RefreshTree()
                Else

                    Try
                        ' Throws when the current account has no security role that allows access
                        ' to any server. The catch hides Dashboard and throws a message that
                        ' reaches the outer catch, where the user may close the app.
                        EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityValidation.AllowAllServers(True)
                    Catch ex As Exception
                        MainMenuButtonAllowed("Dashboard", False)
                        Throw New Exception("SECURITY ACCESS ERROR!" & vbCrLf & vbCrLf & "BelvoNor Pro security settings is enabled but your account (" & AD.CurrentUser.UserLoginName & ") is not associated with any security role allowing access to any server (Which means you may not manage nor access any server connected to this repository)" & vbCrLf & "Please contact your BelvoNor administrator.")
                    End Try

                    ' Dashboard is shown only after the access check has passed.
                    MainMenuButtonAllowed("Dashboard", True)

                    Dim mySQLRegisterDialog As New ezmsRegServerDialog
                    Dim firstFormReturnValue As DialogResult

                    ' Cancelling the registration dialog skips the login form, and startup still
                    ' reaches the dashboard.
                    firstFormReturnValue = mySQLRegisterDialog.ShowDialog(Me)

                    If firstFormReturnValue = Windows.Forms.DialogResult.OK Then

                        Dim frmActionLogin As New frmActionMainLogin(mySQLRegisterDialog.ServerList, mySQLRegisterDialog.SqlAuthentication, mySQLRegisterDialog.UserName, mySQLRegisterDialog.Password, mySQLRegisterDialog.UseOleDb, mySQLRegisterDialog.ServersGroupName)

                        frmActionLogin.Show()
                        frmActionLogin.Focus()
                        UsrTreeServer1.RefreshTree()
                    End If
                End If

            End If

            UsrTreeServer1.TreeServerRefreshStart()

            ' Acts as a click on the Dashboard button so the dashboard page opens at start.
            Me.mnuMainMenuBar_ButtonClicked(Me, Me.mnuMainMenuBar.Buttons("Dashboard"))

            ' Both jobs run on thread-pool threads, so the UI thread goes on without waiting for
            ' them.
            ThreadPool.QueueUserWorkItem(AddressOf StartDistributeScriptsOnce)
            ThreadPool.QueueUserWorkItem(AddressOf StartDistributeScriptsAlways)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)

            Dim RetVal As DialogResult
            ' OK closes the form, and with it the process. Cancel leaves the window open.
            RetVal = CType(MsgBox(ex.Message & vbCrLf & vbCrLf & "(Click 'OK' to close BelvoNor console application)", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question), DialogResult)
            If RetVal = Windows.Forms.DialogResult.OK Then
                Me.Close()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides a menu-bar button by name and applies the same flag to the menu items tied to
    ''' that name. Unknown names change only the bar button, and only if it exists. "Global
    ''' Settings" toggles the visibility of two items and the Enabled state of the rest, including
    ''' the tree's add and remove server buttons, and all errors are swallowed.
    ''' </summary>
    Public Sub MainMenuButtonAllowed(ByVal strButtonName As String, ByVal bolAllowed As Boolean)
        Try
            ' Buttons(name) gives Nothing for an unknown name, so a missing button is skipped.
            If mnuMainMenuBar.Buttons(strButtonName) Is Nothing = False Then
                mnuMainMenuBar.Buttons(strButtonName).Visible = bolAllowed
            End If
            mnuMainMenuBar.Refresh()

            Select Case strButtonName
                Case "Dashboard"
                    mnuSrcDashboard.Visible = bolAllowed
                Case "Management Center"
                    mnuSrcManagementCenter.Visible = bolAllowed
                Case "Scheduled Operations"
                    mnuSrcScheduledOperations.Visible = bolAllowed
                Case "Disaster Recovery"
                    mnuDisasterRecovery.Visible = bolAllowed
                Case "Multi-Server Scripting"
                    mnuSrcMultiServerScripting.Visible = bolAllowed
                    mnuOptionsMultiServerScripts.Visible = bolAllowed
                    ToolStripSeparator7.Visible = bolAllowed
                Case "Maintenance Rules"
                    mnuSrcMaintenanceRules.Visible = bolAllowed
                Case "Notification Settings"
                    mnuSrcNotificationRules.Visible = bolAllowed
                Case "Global Settings"
                    MaintenanceRulesToolStripMenuItem.Visible = bolAllowed
                    ToolStripSeparator2.Visible = bolAllowed
                    mnuRepositoryRemove.Enabled = bolAllowed
                    mnuSqlManageDefaultSettings.Enabled = bolAllowed
                    mnuRepositoryExport.Enabled = bolAllowed
                    mnuRepositoryImport.Enabled = bolAllowed
                    mnuContactInformation.Enabled = bolAllowed
                    UsrTreeServer1.btnAddServer.Enabled = bolAllowed
                    UsrTreeServer1.btnRemoveServer.Enabled = bolAllowed
                    mnuSecuritySettings.Enabled = bolAllowed
                    mnuAlertDefinitionSettings.Enabled = bolAllowed
            End Select

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Applies the current user's privileges to the menus. It updates the login strip, shows the
    ''' security status, then makes each area visible when any of its privileges validates. For
    ''' example, Scheduled Operations is shown for ServerController or DatabaseAdministrator, and
    ''' layout is suspended until all changes are made, then resumed in Finally even when an error
    ''' is rethrown.
    ''' </summary>
    Public Sub LoadSecurityRestrictions()
        Try
            Me.SuspendLayout()

            UpdateLoginStrip(AD.CurrentUser.UserLoginName)

            Try
                ' If reading AppSecurity throws, the status strip is hidden rather than left
                ' showing an old state.
                Select Case EnterpriseModule.Servers.SqlManageServer.SQLManage.RepositoryDetails.AppSecurity
                    Case False
                        stripSecurityEnabled.Enabled = False
                        stripSecurityEnabled.Text = "SECURITY DISABLED"
                    Case True
                        stripSecurityEnabled.Enabled = True
                        stripSecurityEnabled.Text = "SECURITY ENABLED"
                End Select
                stripSecurityEnabled.Visible = True
            Catch ex As Exception
                stripSecurityEnabled.Visible = False
            End Try

            MainMenuButtonAllowed("Dashboard", True)
            ' VB's Or evaluates every ValidateSecurityPrivilege call, and any True result makes
            ' the area visible.
            MainMenuButtonAllowed("Management Center", EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityValidation.ValidateSecurityPrivilege(PrivilegesBASE.PrivilegesEnum.ServerController, False) Or EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityValidation.ValidateSecurityPrivilege(PrivilegesBASE.PrivilegesEnum.DatabaseController, False) Or EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityValidation.ValidateSecurityPrivilege(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, False) Or EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityValidation.ValidateSecurityPrivilege(PrivilegesBASE.PrivilegesEnum.ServerController, False))
            MainMenuButtonAllowed("Scheduled Operations", EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityValidation.ValidateSecurityPrivilege(PrivilegesBASE.PrivilegesEnum.ServerController, False) Or EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityValidation.ValidateSecurityPrivilege(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, False))
            MainMenuButtonAllowed("Disaster Recovery", EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityValidation.ValidateSecurityPrivilege(PrivilegesBASE.PrivilegesEnum.DisasterRecoveryManager, False))
            MainMenuButtonAllowed("Multi-Server Scripting", EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityValidation.ValidateSecurityPrivilege(PrivilegesBASE.PrivilegesEnum.MultiServerScripting, False))
            MainMenuButtonAllowed("Maintenance Rules", EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityValidation.ValidateSecurityPrivilege(PrivilegesBASE.PrivilegesEnum.MaintenanceController, False) Or EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityValidation.ValidateSecurityPrivilege(PrivilegesBASE.PrivilegesEnum.MaintenanceAdministrator, False))
            MainMenuButtonAllowed("Notification Settings", EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityValidation.ValidateSecurityPrivilege(PrivilegesBASE.PrivilegesEnum.NotificationController, False) Or EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityValidation.ValidateSecurityPrivilege(PrivilegesBASE.PrivilegesEnum.NotificationAdministrator, False))
            MainMenuButtonAllowed("Global Settings", EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityValidation.ValidateSecurityPrivilege(PrivilegesBASE.PrivilegesEnum.GlobalSettingsManagement, False))
        Catch ex As Exception
            Throw ex
        Finally
            Me.ResumeLayout()
        End Try
    End Sub


#End Region

#Region " Delete Files "

    ''' <summary>
    ''' The Object overload has the shape of a thread-start or thread-pool callback. It converts the
    ''' state with CStr and forwards to the String overload.
    ''' </summary>
    Private Sub DeleteScriptFile(ByVal objParam As Object)
        DeleteScriptFile(CStr(objParam))
    End Sub

    Private Sub DeleteScriptFile(ByVal strFullFileName As String)
        ' File.Delete does not throw when the file is absent, but it does throw for an empty path
        ' or a file in use.
        File.Delete(strFullFileName)
    End Sub

    ''' <summary>
    ''' Same forwarding pattern as DeleteScriptFile, with the directory path passed as the Object
    ''' state.
    ''' </summary>
    Private Sub RemoveScriptDirectory(ByVal objParam As Object)
        RemoveScriptDirectory(CStr(objParam))
    End Sub

    Private Sub RemoveScriptDirectory(ByVal strDirectoryName As String)
        ' False means non-recursive, so the directory must be empty, and a non-empty directory
        ' raises an IOException.
        Directory.Delete(strDirectoryName, False)
    End Sub

#End Region

End Class
