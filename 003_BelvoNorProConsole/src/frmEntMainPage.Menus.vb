Imports System.Threading
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro
Imports System.Windows.Forms
Imports System.ServiceProcess
Imports BelvoNor.Pro.Console.EnterpriseModule


Partial Public Class frmEntMainPage
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "SQLMANAGE BACKUP/RESTORE ACTION MENU"

    Public Sub RestorePointOfTime()
        Dim objRestore As ezmsRestoreDatabaseWizard
        Dim Backup As BackupHistory
        Dim frm As frmActionRestore

        Try
            ' Zero or several selected items are rejected; the exception is logged by the catch
            ' below.
            If Me.UsrTreeServer1.SelectedItems.Count <> 1 Then Throw New Exception("Please select a single server/database for restore operations")
            Select Case Me.UsrTreeServer1.SelectedItems(0).SelectionType
                ' A server selection restores to a new database, whose source server may differ
                ' from the selected one.
                Case TreeSelection.TreeSelectionTypeEnum.Server

                    Servers((Me.UsrTreeServer1.SelectedItems(0)).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
                    objRestore = New ezmsRestoreDatabaseWizard(Me.UsrTreeServer1.SelectedItems(0), DatabaseBASE.RestoreWizardTypeEnum.NewPointOfTime)
                    objRestore.Settings.Type = DatabaseBASE.RestoreWizardTypeEnum.NewPointOfTime
                    objRestore.InitPages()
                    ' The backup set is picked from the database's history by the point in time
                    ' chosen in the wizard.
                    If objRestore.ShowDialog() = DialogResult.OK Then
                        'Get latest backup history for chosen database (single full or latest differential)
                        Backup = Servers(objRestore.RestoreFromServerName).Databases(objRestore.RestoreFromDatabaseName).PointOfTimeLogFile(objRestore.Settings.RestorePointInTimeValue)
                        Dim strRestoreFromFileName As String = ""
                        ' When the backup was taken on a different server, its local file path
                        ' means nothing to the target, so it is rewritten as a UNC path to the
                        ' source machine.
                        If objRestore.RestoreFromServerName <> Me.UsrTreeServer1.SelectedItems(0).ServerName Then
                            strRestoreFromFileName = GetPathItem(objRestore.RestoreFromServerName, Backup.File.Name)
                        Else
                            strRestoreFromFileName = Backup.File.Name
                        End If
                        frm = New frmActionRestore(frmActionRestore.RestoreFromTypeEnum.PointInTime, objRestore.RestoreFromServerName, Me.UsrTreeServer1.SelectedItems(0).ServerName, objRestore.RestoreFromDatabaseName, objRestore.Settings.NewDatabaseName, True, strRestoreFromFileName, Backup.Position, objRestore.Settings.RestorePointInTimeValue, Backup.BackupSetId, objRestore.Settings.NewDatabaseDataLocation, objRestore.Settings.NewDatabaseLogLocation, False, "", 0, False, objRestore.Settings.KeepOpen)
                        ' Shown modeless, so the console stays usable while the restore runs.
                        frm.Show()
                    End If

                ' A database selection overwrites that same database on its own server, so the
                ' source and target names are identical.
                Case TreeSelection.TreeSelectionTypeEnum.Database

                    Servers(Me.UsrTreeServer1.SelectedItems(0).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
                    objRestore = New ezmsRestoreDatabaseWizard(Me.UsrTreeServer1.SelectedItems(0), DatabaseBASE.RestoreWizardTypeEnum.PointOfTime)
                    objRestore.Settings.Type = DatabaseBASE.RestoreWizardTypeEnum.PointOfTime
                    objRestore.InitPages()
                    If objRestore.ShowDialog = DialogResult.OK Then
                        Backup = Servers(Me.UsrTreeServer1.SelectedItems(0).ServerName).Databases(Me.UsrTreeServer1.SelectedItems(0).DatabaseName).PointOfTimeLogFile(objRestore.Settings.RestorePointInTimeValue)
                        frm = New frmActionRestore(frmActionRestore.RestoreFromTypeEnum.PointInTime, Me.UsrTreeServer1.SelectedItems(0).ServerName, Me.UsrTreeServer1.SelectedItems(0).ServerName, Me.UsrTreeServer1.SelectedItems(0).DatabaseName, Me.UsrTreeServer1.SelectedItems(0).DatabaseName, False, Backup.File.Name, Backup.Position, objRestore.Settings.RestorePointInTimeValue, Backup.BackupSetId, "", "", objRestore.Settings.PerformBackup, objRestore.Settings.BackupLocation, objRestore.Settings.BackupExpirationDays, objRestore.Settings.BackupCompress, objRestore.Settings.KeepOpen)
                        frm.Show()
                    End If

                ' Any other selection type does nothing.
                Case Else
                    Exit Sub

            End Select

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    Public Sub RestoreExternal()
        Dim objRestore As ezmsRestoreDatabaseWizard
        Dim frm As frmActionRestore
        Dim RestoreAction As frmActionRestore.RestoreFromTypeEnum

        Try
            If Me.UsrTreeServer1.SelectedItems.Count <> 1 Then Throw New Exception("Please select a single server/database for restore operations")
            Select Case Me.UsrTreeServer1.SelectedItems(0).SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Server

                    ' Restoring onto a server creates a database, so Create_Database is checked
                    ' here rather than Backup_Restore.
                    Servers((Me.UsrTreeServer1.SelectedItems(0)).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
                    objRestore = New ezmsRestoreDatabaseWizard(Me.UsrTreeServer1.SelectedItems(0), DatabaseBASE.RestoreWizardTypeEnum.NewExternal)
                    objRestore.Settings.Type = DatabaseBASE.RestoreWizardTypeEnum.NewExternal
                    objRestore.InitPages()
                    If objRestore.ShowDialog() = DialogResult.OK Then
                        RestoreAction = frmActionRestore.RestoreFromTypeEnum.ExternalData
                        ' Only log backups map to ExternalLog; every other backup type is restored
                        ' as data.
                        If objRestore.ExtenranlBackupType = DatabaseBASE.BackupTypeEnum.L Then
                            RestoreAction = frmActionRestore.RestoreFromTypeEnum.ExternalLog
                        End If
                        ' An external file has no backup history, so position, point in time and
                        ' backup set id are passed as 0 or Nothing.
                        frm = New frmActionRestore(RestoreAction, objRestore.RestoreFromServerName, Me.UsrTreeServer1.SelectedItems(0).ServerName, objRestore.RestoreFromDatabaseName, objRestore.Settings.NewDatabaseName, True, objRestore.Settings.ExternalBackupFile, 0, Nothing, 0, objRestore.Settings.NewDatabaseDataLocation, objRestore.Settings.NewDatabaseLogLocation, False, "", 0, False, objRestore.Settings.KeepOpen)
                        frm.Show()
                    End If

                Case TreeSelection.TreeSelectionTypeEnum.Database

                    Servers(Me.UsrTreeServer1.SelectedItems(0).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseAdministrator, True)
                    objRestore = New ezmsRestoreDatabaseWizard(Me.UsrTreeServer1.SelectedItems(0), DatabaseBASE.RestoreWizardTypeEnum.External)
                    objRestore.Settings.Type = DatabaseBASE.RestoreWizardTypeEnum.External
                    objRestore.InitPages()
                    If objRestore.ShowDialog = DialogResult.OK Then
                        RestoreAction = frmActionRestore.RestoreFromTypeEnum.ExternalData
                        If objRestore.ExtenranlBackupType = DatabaseBASE.BackupTypeEnum.L Then
                            RestoreAction = frmActionRestore.RestoreFromTypeEnum.ExternalLog
                        End If
                        frm = New frmActionRestore(RestoreAction, Me.UsrTreeServer1.SelectedItems(0).ServerName, Me.UsrTreeServer1.SelectedItems(0).ServerName, Me.UsrTreeServer1.SelectedItems(0).DatabaseName, Me.UsrTreeServer1.SelectedItems(0).DatabaseName, False, objRestore.Settings.ExternalBackupFile, 0, Nothing, 0, "", "", objRestore.Settings.PerformBackup, objRestore.Settings.BackupLocation, objRestore.Settings.BackupExpirationDays, objRestore.Settings.BackupCompress, objRestore.Settings.KeepOpen)
                        frm.Show()
                    End If

                Case Else
                    Exit Sub

            End Select


        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    Private Sub mnuSQLManageActivation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSQLManageActivation.Click
        Dim ezmsAF As ezmsActivation
        Dim dlgResult As DialogResult
        Try
            'Check for contact details - if none, display the contact information dialog
            If (Servers.SqlManageServer.SQLManage.RepositoryDetails.CompanyName = "" _
            Or Servers.SqlManageServer.SQLManage.RepositoryDetails.Country = "" _
            Or Servers.SqlManageServer.SQLManage.RepositoryDetails.ContactEmail = "") Then

                Dim ezmsCI As New ezmsContactInfoDialog
                dlgResult = ezmsCI.ShowDialog(Me)
                ' Cancelling the contact dialog cancels the activation too.
                If dlgResult = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
            End If

            ezmsAF = New ezmsActivation
            ezmsAF.ShowDialog(Me)
        Catch exError As Exception
            ActivityLogger.Exception(exError, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuContactInformation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuContactInformation.Click
        Dim ezmsCI As ezmsContactInfoDialog
        Try
            ezmsCI = New ezmsContactInfoDialog
            ezmsCI.ShowDialog(Me)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuRepositoryDisconnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRepositoryDisconnect.Click
        Try
            ' Passing True makes a failed disconnect throw, so the login below never runs on a
            ' half-cleared state.
            DisconnectSQLManage(True)
            SQLManageMainLogin(False)

        Catch exError As Exception
            ActivityLogger.Exception(exError, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub DisconnectSQLManage(Optional ByVal bolThrowExceptionOnFailure As Boolean = False)

        Try
            Dim SM As New SQLManageRegistry("SQL Manage Enterprise")

            SM.Servers.RemoveAllServers()

            'ensure stopping refresh thread
            Me.UsrTreeServer1.TreeServerRefreshStop()
            Me.UsrTreeServer1.TreeRemoveAllServerGroupsNodes()
            CloseAllMdiChilds()
            ' Each background stop has its own Try, so a failure stopping one thread does not skip
            ' the rest of the teardown.
            Try
                If Not m_trdSilentLogin Is Nothing Then
                    m_trdSilentLogin.Abort()
                    m_trdSilentLogin = Nothing
                End If
            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            End Try
            Try
                StopAutoCheckConnections()
            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            End Try

            ClearServerStip(True)
            Me.UsrTreeServer1.ClearSelection()
            ' The security cache is reached through SqlManageServer, so it must be cleared before
            ' that reference is set to Nothing two lines below.
            Servers.SqlManageServer.SQLManage.SecurityValidation.SecurityValidationCacheClear()
            Servers.Servers.Clear()
            Servers.SqlManageServer = Nothing
            ' The handler ignores its arguments, so passing Nothing for the event args is enough.
            toolClear_Click(Me, Nothing)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
            ' Only callers that ask for it get the exception rethrown, after it has already been
            ' logged.
            If bolThrowExceptionOnFailure Then
                Throw ex
            End If
        End Try

    End Sub

#End Region

#Region "SQL Manage Menu"

    Private Sub mnuAdvancedSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSqlManageDefaultSettings.Click
        Dim frmAS As frmServerSettings
        Try
            frmAS = New frmServerSettings("Backup Settings")
            frmAS.ShowDialog(Me)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuSecuritySettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSecuritySettings.Click
        Try
            Dim dlg As New ezmsSecuritySettings
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                ' The cached answers were given under the old profiles, so they are dropped
                ' before the menus and the bar are gated again.
                Servers.SqlManageServer.SQLManage.SecurityValidation.SecurityValidationCacheClear()
                LoadSecurityRestrictions()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuADSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuADSettings.Click
        Try
            Dim dlg As New ezmsADConnectionSettings
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                ' The dialog saves nothing itself; with the current user its fields are empty.
                ' EnterpriseModule.AD takes the new values on its next read.
                My.Settings.ADRootPath = dlg.ADRootPath
                My.Settings.ADUserName = dlg.ADUserName
                My.Settings.ADPassword = dlg.ADPassword
                My.Settings.Save()
                Servers.SqlManageServer.SQLManage.SecurityValidation.SecurityValidationCacheClear()
                LoadSecurityRestrictions()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuAlertDefinitionSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAlertDefinitionSettings.Click
        Try
            Dim dlg As New ezmsCustomAlertManager
            dlg.ShowDialog(Me)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuAutoCloseSuccessfullActions_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAutoCloseSuccessfullActions.CheckedChanged
        Try
            If Not m_bolInitializing Then
                My.Settings.AutoCloseSuccessfullActions = Me.mnuAutoCloseSuccessfullActions.Checked
                My.Settings.Save()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub mnuOptionsMultiServerScriptsReportQueryText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOptionsMultiServerScriptsReportQueryText.Click
        Try
            My.Settings.MultiServerScriptingReportQueryText = Me.mnuOptionsMultiServerScriptsReportQueryText.Checked
            My.Settings.Save()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub mnuRepositoryRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRepositoryRemove.Click
        Try
            If MsgBox("All servers will be unregistered from the BelvoNor Pro repository and their maintenance rules detached, then the repository is removed and the console disconnects from it. Continue?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
            Dim colServers As New TreeSelectionCollection
            For Each objServer As SQLServer In Servers.Servers.Values
                colServers.Add(TreeSelection.TreeSelectionTypeEnum.Server, objServer.ServerGroupName, objServer.Name, "", "", objServer)
            Next
            Dim frmAction As New frmActionRemoveServer(colServers, False, True)
            frmAction.ShowDialog(Me)
            ' The repository's own tables go first; the engine then drops its database when no
            ' table is left in it, so a repository that is also a managed server keeps that
            ' server's tables and the database.
            Dim bolManaged As Boolean = Servers.SqlManageServer.SQLManage.HasServerDetails
            For Each objTable As Table In Servers.SqlManageServer.SQLManage.Settings.Tables
                If objTable.IsServerTable AndAlso Not (bolManaged AndAlso objTable.IsUserTable) AndAlso objTable.Exists Then objTable.Delete()
            Next
            Servers.SqlManageServer.SQLManage.RemoveDatabase()
            DisconnectSQLManage(True)
            SQLManageMainLogin(False)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

#Region "Console Menu"

    Private Sub mnuConsoleLogFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuConsoleLogFile.Click
        Try
            If System.IO.File.Exists(ActivityLogger.FileName) Then
                ' Opened by the program this system sets for the file (notepad is Windows' only).
                Try
                    Process.Start(ActivityLogger.FileName)
                Catch exOpen As System.ComponentModel.Win32Exception
                    Throw New Exception("No program on this system is set to open the AlneTro SQL Console log file (" & exOpen.Message & ")" & vbCrLf & ActivityLogger.FileName)
                End Try
            Else
                ' A missing log file is reported through the logger instead of opening an empty
                ' editor.
                Throw New Exception("AlneTro SQL Console log file cannot be found" & vbCrLf & ActivityLogger.FileName)
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuDeleteConsoleLogFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDeleteConsoleLogFile.Click
        Try
            If System.IO.File.Exists(ActivityLogger.FileName) Then
                System.IO.File.Delete(ActivityLogger.FileName)
                MsgBox("AlneTro SQL Console log file was deleted SUCCESSFULLY", MsgBoxStyle.Information)
            Else
                Throw New Exception("AlneTro SQL Console log file cannot be found" & vbCrLf & ActivityLogger.FileName)
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuOpenHelpFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOpenHelpFile.Click
        Try
            Dim strHelpFile As String = IO.Path.Combine(My.Application.Info.DirectoryPath, BELVONOR_HELP_FILE_NAME)
            If System.IO.File.Exists(strHelpFile) Then
                Help.ShowHelp(Me, strHelpFile)
            Else
                Throw New Exception("BelvoNor help file cannot be found" & vbCrLf & strHelpFile)
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuDebugExecute_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDebugExecute.Click
        Try
            Dim dlg As New ezmsTestDialog
            dlg.ShowDialog(Me)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

#Region "Auto Check Connections"

    Private Sub StartAutoCheckConnections()
        Try
            ' Any running checker is stopped first, so at most one background thread ever runs.
            Me.StopAutoCheckConnections()
            m_trdAutoCheckConnections = New Threading.Thread(AddressOf AutoCheckConnections)
            ' The flag must be set before Start, or the loop could see it False and exit at once.
            m_bolAutoCheckConnections = True
            m_trdAutoCheckConnections.Start()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub StopAutoCheckConnections()
        Try
            ' The flag is cleared before the abort, so the loop still ends at its next test if the
            ' thread is not stopped at once.
            m_bolAutoCheckConnections = False
            If Not m_trdAutoCheckConnections Is Nothing Then
                m_trdAutoCheckConnections.Abort()
                m_trdAutoCheckConnections = Nothing
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub AutoCheckConnections()
        Try
            ' The flag is read only between passes. A delay of 0 makes Sleep just yield, so the
            ' checks run back to back. A negative delay other than -1 makes Sleep throw, which
            ' ends the loop.
            While m_bolAutoCheckConnections
                Me.CheckConnections()
                Threading.Thread.Sleep(Me.m_intAutoCheckConnectionsDelay)
            End While
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub CheckConnections()
        Try
            If Not Servers Is Nothing Then
                Try
                    ' Failures on the repository connection are dropped without logging, unlike
                    ' the per-server checks below.
                    If Not Servers Is Nothing Then Servers.SqlManageServer.Query.CheckSQLConnection(False, "BelvoNor. ")
                Catch ex As Exception
                    'do nothing
                End Try
                ' The delay also separates each check, so one pass is spread out. With 3 servers
                ' and a 5000 ms delay there are four sleeps here plus one in the loop, about 25
                ' seconds per cycle.
                Threading.Thread.Sleep(m_intAutoCheckConnectionsDelay)


                ' The server names are copied first because the Servers collection is refreshed
                ' when server objects are recreated. Each name is then looked up again, and any
                ' server that has gone is skipped.
                Dim colServerNames As New Microsoft.VisualBasic.Collection
                Dim p As SQLServer
                Dim strServer As String
                If Not Servers Is Nothing Then
                    For Each p In Servers.Servers.Values 'Servers collection get Refreshed when recreating server objects
                        colServerNames.Add(p.Name)
                    Next
                End If
                For Each strServer In colServerNames
                    Try
                        If Not Servers Is Nothing AndAlso Not Servers(strServer) Is Nothing Then Servers(strServer).Query.CheckSQLConnection(False, "BelvoNor. ")
                    Catch ex As Exception
                        ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
                    End Try
                    Threading.Thread.Sleep(m_intAutoCheckConnectionsDelay)
                Next
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

#End Region

#Region "Activity Log Panel"

    Private Sub mnuConsoleShowActivityLog_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuConsoleShowActivityLog.CheckedChanged
        Try
            Me.pnlActivityLog.Visible = Me.mnuConsoleShowActivityLog.Checked
            Me.splitActivityLog.Visible = Me.mnuConsoleShowActivityLog.Checked
            ' The splitter is brought to the front so it docks next to the panel rather than at
            ' the form edge.
            If Me.pnlActivityLog.Visible Then Me.splitActivityLog.BringToFront()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub lblConsoleActivityLogClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblConsoleActivityLogClose.Click
        Try
            Me.pnlActivityLog.Visible = False
            Me.splitActivityLog.Visible = False
            ' Unchecking the menu item also raises CheckedChanged, which applies the same hidden
            ' state again.
            Me.mnuConsoleShowActivityLog.Checked = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub stipActivityLogTitle_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Reapplies the menu item's current checked state; it does not toggle it.
            mnuConsoleShowActivityLog_CheckedChanged(sender, e)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub toolClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolClear.Click
        Try
            Me.txtActivityLog.Text = ""
        Catch exError As Exception
            ActivityLogger.Exception(exError, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    Private Sub toolSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolSave.Click
        Dim diagSave As SaveFileDialog
        Dim drResult As DialogResult
        Dim f As IO.StreamWriter
        Dim strLine As String

        Try
            diagSave = New SaveFileDialog
            With diagSave
                .DefaultExt = ".txt"
                .Filter = "Text Files|*.txt"
                .InitialDirectory = System.Environment.CurrentDirectory.ToString
                .FileName = "ActivityLog"
            End With
            drResult = diagSave.ShowDialog

            If drResult = DialogResult.OK AndAlso Not (diagSave.FileName = "") Then
                If Not (IO.File.Exists(My.Application.Info.DirectoryPath.ToString & "\" & diagSave.FileName)) Then
                    f = New IO.StreamWriter(diagSave.FileName)

                    ' Lines are written one by one, so each line ending in the file is the
                    ' platform newline.
                    For Each strLine In Me.txtActivityLog.Lines
                        f.WriteLine(strLine)
                    Next
                    f.Close()

                    f = Nothing
                End If
            End If

        Catch exError As Exception
            ActivityLogger.Exception(exError, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

#End Region

#Region "Repository Export/Import"

    ''' <summary>
    ''' Builds a path the target server can open for a backup file that lives on another server's
    ''' local disk.
    ''' </summary>
    Private Function GetPathItem(ByVal ServerName As String, ByVal FileName As String) As String

        Try
            ' A name shorter than two characters makes Remove throw, and the catch returns the
            ' name unchanged.
            FileName = FileName.Remove(1, 1)
            ' A local drive path is turned into the administrative share on the server's machine,
            ' e.g. "D:\Backup\db.bak" becomes "D\Backup\db.bak" after the colon is removed, then
            ' "\\MACHINE\D$\Backup\db.bak" once "$" is inserted after the drive letter.
            GetPathItem = "\\" & Servers(ServerName).MachineName & "\" & FileName.Insert(1, "$")
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            GetPathItem = FileName
        End Try
    End Function

    Private Sub mnuRepositoryExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRepositoryExport.Click
        Try
            Dim exportDb As ezmsExportRepository
            exportDb = New ezmsExportRepository
            exportDb.ShowDialog()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub


    Private Sub mnuRepositoryImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRepositoryImport.Click
        Try
            Dim importDb As ezmsImportRepository
            importDb = New ezmsImportRepository
            importDb.ShowDialog()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub


#End Region

#Region "Server Group Knowledge Base Name"

    Private Sub mnuViewShowSampleDatabases_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewShowSampleDatabases.CheckedChanged
        Try
            ' Checked is also set while the form initializes, and this guard keeps that from
            ' saving settings and reloading the tree.
            If Not m_bolInitializing Then
                My.Settings.ShowSampleDatabase = Me.mnuViewShowSampleDatabases.Checked
                My.Settings.Save()
                Me.UsrTreeServer1.ReloadTreeServerValues()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub mnuViewShowSystemDatabases_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewShowSystemDatabases.CheckedChanged
        Try
            If Not m_bolInitializing Then
                My.Settings.ShowSystemDatabase = Me.mnuViewShowSystemDatabases.Checked
                My.Settings.Save()
                Me.UsrTreeServer1.ReloadTreeServerValues()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Shows the page of the main menu button, by its text; Management Center follows the tree
    ''' selection. One page instance is kept per type (GetOpenFormType). Also called directly at
    ''' start-up and through SetMainMenuSelection, so the button is selected here as well.
    ''' </summary>
    Private Sub mnuMainMenuBar_ButtonClicked(ByVal sender As Object, ByVal e As OutlookBarButton) Handles mnuMainMenuBar.ButtonClicked
        Try
            If e Is Nothing Then Exit Sub
            If mnuMainMenuBar.SelectedButton IsNot e Then mnuMainMenuBar.SelectedButton = e
            Select Case e.Text
                Case "Dashboard"
                    SetSelectedMdi(GetOpenFormType(GetType(frmEntStatus)), e.Text)
                Case "Management Center"
                    MainSelectionManagementCenter()
                Case "Scheduled Operations"
                    SetSelectedMdi(GetOpenFormType(GetType(frmEntSchedule)), e.Text)
                Case "Disaster Recovery"
                    SetSelectedMdi(GetOpenFormType(GetType(frmBackupRestoreCenterTasks)), e.Text)
                Case "Multi-Server Scripting"
                    SetSelectedMdi(GetOpenFormType(GetType(frmQuery)), e.Text)
                Case "Maintenance Rules"
                    SetSelectedMdi(GetOpenFormType(GetType(frmRuleAttach)), e.Text)
                Case "Notification Settings"
                    SetSelectedMdi(GetOpenFormType(GetType(ezmsNotificationSettings)), e.Text)
            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The Main menu's page items select the bar's button of the same page; their texts differ from
    ''' the buttons' by the access keys, and Notification Rules stands for Notification Settings.
    ''' </summary>
    Private Sub mnuSrc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSrcDashboard.Click, mnuSrcManagementCenter.Click, mnuSrcScheduledOperations.Click, mnuDisasterRecovery.Click, mnuSrcMultiServerScripting.Click, mnuSrcMaintenanceRules.Click, mnuSrcNotificationRules.Click
        Try
            If sender Is mnuSrcNotificationRules Then
                SetMainMenuSelection("Notification Settings")
            Else
                SetMainMenuSelection(Replace(DirectCast(sender, ToolStripMenuItem).Text, "&", ""))
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Public Sub SetMainMenuSelection(ByVal objParam As Object)
        Try
            SetMainMenuSelection(CStr(objParam))
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Public Sub SetMainMenuSelection(ByVal strSelectedButtonText As String)
        Try

            Dim bolFound As Boolean = False
            Dim button As OutlookBarButton
            ' The first button whose text matches exactly is selected, and the loop stops there.
            For Each button In mnuMainMenuBar.Buttons
                If button.Text = strSelectedButtonText Then
                    mnuMainMenuBar.SelectedButton = button
                    bolFound = True
                    Dim d As New mnuMainMenuBar_ButtonClicked_Delegate(AddressOf mnuMainMenuBar_ButtonClicked)
                    ' Invoke runs the click handler on the form's thread and waits for it to
                    ' finish before returning.
                    Me.Invoke(d, New Object() {Me, button})
                    Exit For
                End If
            Next
            ' An unknown button text ends in a logged exception rather than leaving the selection
            ' unchanged silently.
            If Not bolFound Then
                Throw New Exception("Unable to find button '" & strSelectedButtonText & "' on the main menu")
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

End Class
