' Context-menu handlers for the server tree control. Each handler checks the current SelectedItems
' and, where needed, calls ValidateSecurity on the matching entry in Servers. It then passes the
' selection, or values taken from it, to a dialog, wizard, action form or external process. Every
' handler wraps its work in Try and sends any exception to ActivityLogger.Exception with the class
' and method name. The validation messages thrown with Throw New Exception therefore take the same
' path as runtime failures. The one database-status handler builds a DynamicActionMethodCollection
' whose entries call back into SetDatabaseStatus or into each Database.
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Console.TreeSelection

Partial Public Class usrTreeServer
    Inherits UserControl


#Region "Server events"

    ''' <summary>
    ''' Opens the service status popup for the SQL Server Agent service of each selected item's
    ''' server. Selection types are not checked: a database item contributes its server's agent, so
    ''' two databases on one server add that server's agent service twice.
    ''' </summary>
    Private Sub ctxSqlServerAgentStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxSqlServerAgentStatus.Click
        Try

            ' A single selection wraps one service in a new ServiceCollection through its
            ' constructor. Larger selections fill the collection with Add in selection order.
            Select Case SelectedItems.Count
                Case 0
                    Throw New Exception("Please select at lease one server object for this operation")
                Case 1
                    ' The privilege check runs before the cast and before the form is built. If it
                    ' throws, the Catch logs the exception and no popup opens.
                    Servers(SelectedItems(0).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerController, True)
                    ' CType to SQLServerBASE throws InvalidCastException when the Servers entry is
                    ' not of that type, and that exception is also logged by the Catch.
                    Dim ezmsServiceStatusForm As New ezmsServiceStatusPopup(New ServiceCollection(CType(Servers(SelectedItems(0).ServerName), SQLServerBASE).Agent.Service))
                    ezmsServiceStatusForm.ShowDialog(Me.ParentForm)
                Case Else
                    Dim services As New ServiceCollection
                    For Each item As TreeSelection In SelectedItems
                        ' Every server is validated inside the loop before its service is added.
                        ' If the third of five servers fails, the loop stops and the popup is
                        ' never shown.
                        Servers(item.ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerController, True)
                        services.Add(CType(Servers(item.ServerName), SQLServerBASE).Agent.Service)
                    Next
                    Dim ezmsServiceStatusForm As New ezmsServiceStatusPopup(services)
                    ezmsServiceStatusForm.ShowDialog(Me.ParentForm)
            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the agent handler, but it collects SQLServerBASE.Service, the database engine's
    ''' own service, not Agent.Service.
    ''' </summary>
    Private Sub ctxSqlServerServiceStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxSqlServerServiceStatus.Click
        Try


            Select Case SelectedItems.Count
                Case 0
                    Throw New Exception("Please select at lease one server object for this operation")
                Case 1
                    Servers(SelectedItems(0).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerController, True)
                    Dim ezmsServiceStatusForm As New ezmsServiceStatusPopup(New ServiceCollection(CType(Servers(SelectedItems(0).ServerName), SQLServerBASE).Service))
                    ezmsServiceStatusForm.ShowDialog(Me.ParentForm)
                Case Else
                    Dim services As New ServiceCollection
                    For Each item As TreeSelection In SelectedItems
                        Servers(item.ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerController, True)
                        services.Add(CType(Servers(item.ServerName), SQLServerBASE).Service)
                    Next
                    Dim ezmsServiceStatusForm As New ezmsServiceStatusPopup(services)
                    ezmsServiceStatusForm.ShowDialog(Me.ParentForm)
            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    Private Sub ctxServerSqlManageInformation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxServerSqlManageInformation.Click
        Try
            ' Needs exactly one selected item, and that item must be a server node. A database
            ' node under a server is rejected by the second check even though it carries a
            ' ServerName.
            If SelectedItems.Count <> 1 Then Throw New Exception("Information is available only for a single server at a time")

            If SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Server Then Throw New Exception("Information is available only for a single server at a time")
            ' Only the server name is passed to the version form. The form is modal and owned by
            ' this control.
            Dim win As New ezmsVersionStatus(SelectedItems(0).ServerName)
            win.ShowDialog(Me)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    Private Sub ctxServerStartQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxServerStartQuery.Click
        Try
            ' Only the count is checked, so a database or table item also passes, and the whole
            ' TreeSelection goes to the query form. The MultiServerScripting privilege is required
            ' even for this single-server query.
            If SelectedItems.Count <> 1 Then Throw New Exception("Please select a single server for new query" & ControlChars.CrLf & "(For executing queries on multiple servers/databases, use button on the main menu: 'Multi-Server Scripting')")
            Servers(SelectedItems(0).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MultiServerScripting, True)
            Dim frmq As New frmQuery(SelectedItems(0))
            ' Show is non-modal, so several query windows can stay open at once.
            frmq.Show()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Handles both the server and the server-group menu items. It flattens the selection into one
    ''' TreeSelectionCollection of server entries for the fast implementation wizard.
    ''' </summary>
    Private Sub ctxServerFastImplementation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxServerFastImplementation.Click, ctxServerGroupFastImplementation.Click
        Try
            If SelectedItems.Count = 0 Then Throw New Exception("Invalid selection, please select at least one item")
            Dim all As New TreeSelectionCollection
            For Each item As TreeSelection In SelectedItems
                ' Only Server and Group selections contribute. Database or other item types are
                ' skipped, so a selection of databases alone gives an empty collection that still
                ' reaches the wizard.
                Select Case item.SelectionType
                    Case TreeSelection.TreeSelectionTypeEnum.Server
                        all.Add(TreeSelection.TreeSelectionTypeEnum.Server, item.GroupName, item.ServerName, item.DatabaseName, item.TableName, item.ItemObject)
                    Case TreeSelection.TreeSelectionTypeEnum.Group
                        ' A group is expanded through this control's default indexer by group
                        ' name. Each child node's Text becomes the server name, and its Tag
                        ' becomes the item object.
                        For Each srv As TreeNode In Me(item.GroupName)
                            ' The Is GetType comparison matches the exact SQLServer type only, so
                            ' nodes tagged with a subclass or another type are left out. The loop
                            ' does not check for duplicates, so a server selected both directly
                            ' and through its group is added twice.
                            If srv.Tag.GetType Is GetType(SQLServer) Then
                                all.Add(TreeSelection.TreeSelectionTypeEnum.Server, item.GroupName, srv.Text, "", "", srv.Tag)
                            End If
                        Next
                End Select
            Next

            ' The wizard result decides whether anything runs: any result other than OK ends the
            ' handler with nothing applied.
            Dim fastimp As New ezmsFastImplementationWizard(all)
            If fastimp.ShowDialog(Me) = DialogResult.OK Then
                ' All maintenance and notification choices are read from the wizard after it
                ' closes and passed positionally to the action form. Adding or reordering a wizard
                ' option means changing this constructor call as well.
                Dim actionform As New frmActionMaintAndNotifAttach(all, fastimp.MaintenanceApply, fastimp.MaintenanceApplySuiteName, fastimp.MaintenanceApplyToSystemDatabases, fastimp.NotificationApplyToServer, fastimp.NotificationApplyServerRuleName, fastimp.NotificationApplyServerEmail, fastimp.NotificationApplyServerEmailGroup, fastimp.NotificationApplyServerSnmp, fastimp.NotificationApplyServerEventLog, fastimp.NotificationApplyToDatabases, fastimp.NotificationApplyDatabaseRuleName, fastimp.NotificationApplyDatabaseEmail, fastimp.NotificationApplyDatabaseEmailGroup, fastimp.NotificationApplyDatabaseSnmp, fastimp.NotificationApplyDatabaseEventLog, fastimp.NotificationApplyToSystemDatabases)
                actionform.Show()
                actionform.Focus()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Restore handlers in both regions only forward to GlobalMainPage. This one and
    ''' mnuRestoreRegistered_Click call the same method, so the server and database menus share one
    ''' restore flow.
    ''' </summary>
    Private Sub RegisterBackupFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterBackupFileToolStripMenuItem.Click
        Try
            GlobalMainPage.RestoreRegistered()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    Private Sub PointInTimeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PointInTimeToolStripMenuItem.Click
        Try
            GlobalMainPage.RestorePointOfTime()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    Private Sub ExternalFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExternalFileToolStripMenuItem.Click
        Try
            GlobalMainPage.RestoreExternal()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the Remote Desktop client against the machine behind the selected server. The /v:
    ''' switch names the target computer.
    ''' </summary>
    Private Sub ctxServerStartRemoteDesktop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxServerStartRemoteDesktop.Click
        Try
            If SelectedItems.Count <> 1 Then Throw New Exception("Please select a single server to start remote desktop")
            If SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Server Then Throw New Exception("Please select a single server to start remote desktop")

            ' Plain string equality is used, so the check is case-sensitive under the default
            ' binary compare. "SRV01" against a local name of "srv01" would not match, and the
            ' client would start anyway.
            If CType(Servers(SelectedItems(0).ServerName), SQLServerBASE).MachineNameDataSource = Environment.MachineName Then Throw New Exception("You cannot remote control the current local machine")

            Dim p As New System.Diagnostics.Process
            p.StartInfo.WorkingDirectory = Environment.SystemDirectory
            p.StartInfo.FileName = "mstsc.exe"
            p.StartInfo.Arguments = "/v:" & CType(Servers(SelectedItems(0).ServerName), SQLServerBASE).MachineNameDataSource
            ' With UseShellExecute False the executable is started directly. WorkingDirectory then
            ' only sets the child process's current directory, which here is the Windows system
            ' folder.
            p.StartInfo.UseShellExecute = False
            p.Start()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Identical to the Remote Desktop handler except for the trailing /console argument, which
    ''' asks the client for the machine's console session.
    ''' </summary>
    Private Sub ctxServerStartRemoteDesktopConsole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxServerStartRemoteDesktopConsole.Click
        Try
            If SelectedItems.Count <> 1 Then Throw New Exception("Please select a single server to start remote desktop")
            If SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Server Then Throw New Exception("Please select a single server to start remote desktop")

            If CType(Servers(SelectedItems(0).ServerName), SQLServerBASE).MachineNameDataSource = Environment.MachineName Then Throw New Exception("You cannot remote control the current local machine")

            Dim p As New System.Diagnostics.Process
            p.StartInfo.WorkingDirectory = Environment.SystemDirectory
            p.StartInfo.FileName = "mstsc.exe"
            p.StartInfo.Arguments = "/v:" & CType(Servers(SelectedItems(0).ServerName), SQLServerBASE).MachineNameDataSource & " /console"
            p.StartInfo.UseShellExecute = False
            p.Start()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub


    ''' <summary>
    ''' Opens Explorer on the UNC root of the server's machine, for example \\SRV01 when
    ''' MachineNameDataSource is SRV01. Unlike the Remote Desktop handlers, it makes no privilege or
    ''' local-machine check.
    ''' </summary>
    Private Sub ctxServerStartWindowsExplorer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxServerStartWindowsExplorer.Click
        Try
            If SelectedItems.Count <> 1 Then Throw New Exception("Please select a single server to start explorer")
            If SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Server Then Throw New Exception("Please select a single server to start explorer")


            Dim p As New System.Diagnostics.Process
            p.StartInfo.FileName = "explorer.exe"
            p.StartInfo.Arguments = "\\" & CType(Servers(SelectedItems(0).ServerName), SQLServerBASE).MachineNameDataSource
            p.StartInfo.UseShellExecute = False
            p.Start()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    Private Sub ctxServerStartCommandShell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxServerStartCommandShell.Click
        Try
            If SelectedItems.Count <> 1 Then Throw New Exception("Please select a single server to start explorer")
            If SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Server Then Throw New Exception("Please select a single server to start explorer")
            ' The command shell requires the ServerAdministrator privilege on the selected server.
            ' The shell window receives only the server name.
            Servers(SelectedItems(0).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
            Dim commandS As New ezmsCommandShell(SelectedItems(0).ServerName)
            commandS.Show()
            commandS.Focus()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub
#End Region

#Region "Database Methods"

    ''' <summary>
    ''' Full backup entry point. The wizard is preset with type D, and after OK every wizard setting
    ''' is copied onto a frmActionDbBackup built for the whole selection.
    ''' </summary>
    Public Sub mnuDataBackup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDataBackup.Click
        Try
            If SelectedItems.Count = 0 Then Throw New Exception("Invalid selection")
            ' Only the first selected item's type is checked, while the whole SelectedItems
            ' collection is handed to the backup form.
            If SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Database Then Throw New Exception("Invalid selection, please select only database objects")
            Dim backupwiz As New ezmsBackupDatabaseWizard
            backupwiz.Settings.Type = DatabaseBASE.BackupTypeEnum.D
            ' Settings.Type is read again after the dialog, not taken from the preset. Whatever
            ' type the wizard holds when it returns OK is the one used.
            If backupwiz.ShowDialog() = DialogResult.OK Then
                Dim backup As New frmActionDbBackup(SelectedItems, backupwiz.Settings.Type)
                ' Every property is assigned before Show, so the form already has its full
                ' configuration when it first appears. A setting added to the wizard needs a
                ' matching line here and in the two other backup handlers.
                backup.BackupLocation = backupwiz.Settings.Destination
                backup.TTL = backupwiz.Settings.Expiration
                backup.CompressionLevel = backupwiz.Settings.CompressionLevel
                backup.FtpLocation = backupwiz.Settings.FTPSettings
                backup.CopyLocation = backupwiz.Settings.CopyTo
                backup.EncryptionKey = backupwiz.Settings.EncryptionKey
                backup.BlockSize = backupwiz.Settings.BlockSize
                backup.BufferCount = backupwiz.Settings.BufferCount
                backup.MaxTransferSize = backupwiz.Settings.MaxTransferSize
                backup.BackupDescription = backupwiz.Settings.BackupDescription
                backup.NumberOfThreads = backupwiz.Settings.NumberOfThreads
                backup.BackupTo = backupwiz.Settings.BackupTo
                backup.TsmManagementClass = backupwiz.Settings.TsmManagementClass
                backup.IncludeDateAndTimeInName = backupwiz.Settings.IncludeDateAndTimeValuesInName
                backup.Show()
                backup.Focus()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Log backup variant: identical to the full backup handler except that the wizard is preset
    ''' with type L.
    ''' </summary>
    Public Sub mnuLogBackup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLogBackup.Click
        Try
            If SelectedItems.Count = 0 Then Throw New Exception("Invalid selection")
            If SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Database Then Throw New Exception("Invalid selection, please select only database objects")

            Dim backupwiz As New ezmsBackupDatabaseWizard
            backupwiz.Settings.Type = DatabaseBASE.BackupTypeEnum.L
            If backupwiz.ShowDialog() = DialogResult.OK Then
                Dim backup As New frmActionDbBackup(SelectedItems, backupwiz.Settings.Type)
                backup.BackupLocation = backupwiz.Settings.Destination
                backup.TTL = backupwiz.Settings.Expiration
                backup.CompressionLevel = backupwiz.Settings.CompressionLevel
                backup.FtpLocation = backupwiz.Settings.FTPSettings
                backup.CopyLocation = backupwiz.Settings.CopyTo
                backup.EncryptionKey = backupwiz.Settings.EncryptionKey
                backup.BlockSize = backupwiz.Settings.BlockSize
                backup.BufferCount = backupwiz.Settings.BufferCount
                backup.MaxTransferSize = backupwiz.Settings.MaxTransferSize
                backup.BackupDescription = backupwiz.Settings.BackupDescription
                backup.NumberOfThreads = backupwiz.Settings.NumberOfThreads
                backup.BackupTo = backupwiz.Settings.BackupTo
                backup.TsmManagementClass = backupwiz.Settings.TsmManagementClass
                backup.IncludeDateAndTimeInName = backupwiz.Settings.IncludeDateAndTimeValuesInName
                backup.Show()
                backup.Focus()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Differential variant: the preset is type I, reached through the instance's Type member
    ''' rather than through DatabaseBASE.BackupTypeEnum.
    ''' </summary>
    Public Sub mnuDifferentialBackup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDifferentialBackup.Click
        Try
            If SelectedItems.Count = 0 Then Throw New Exception("Invalid selection")
            If SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Database Then Throw New Exception("Invalid selection, please select only database objects")

            Dim backupwiz As New ezmsBackupDatabaseWizard
            backupwiz.Settings.Type = backupwiz.Settings.Type.I
            If backupwiz.ShowDialog() = DialogResult.OK Then
                Dim backup As New frmActionDbBackup(SelectedItems, backupwiz.Settings.Type)
                backup.BackupLocation = backupwiz.Settings.Destination
                backup.TTL = backupwiz.Settings.Expiration
                backup.CompressionLevel = backupwiz.Settings.CompressionLevel
                backup.FtpLocation = backupwiz.Settings.FTPSettings
                backup.CopyLocation = backupwiz.Settings.CopyTo
                backup.EncryptionKey = backupwiz.Settings.EncryptionKey
                backup.BlockSize = backupwiz.Settings.BlockSize
                backup.BufferCount = backupwiz.Settings.BufferCount
                backup.MaxTransferSize = backupwiz.Settings.MaxTransferSize
                backup.BackupDescription = backupwiz.Settings.BackupDescription
                backup.NumberOfThreads = backupwiz.Settings.NumberOfThreads
                backup.BackupTo = backupwiz.Settings.BackupTo
                backup.TsmManagementClass = backupwiz.Settings.TsmManagementClass
                backup.IncludeDateAndTimeInName = backupwiz.Settings.IncludeDateAndTimeValuesInName
                backup.Show()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Reindex, shrink and integrity check share one pattern. They check the first selected item's
    ''' type, create an ezsmWizard bound to frmEntMainPage, and hand it the whole selection.
    ''' </summary>
    Private Sub mnuImmediateReindex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImmediateReindex.Click
        Try
            If SelectedItems.Count = 0 Then Throw New Exception("Invalid selection")
            If SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Database Then Throw New Exception("Invalid selection, please select only database objects")

            Dim wizard As New ezsmWizard(frmEntMainPage)
            wizard.ReindexDialog(SelectedItems)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    Private Sub mnuImmediateShrink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImmediateShrink.Click
        Try
            If SelectedItems.Count = 0 Then Throw New Exception("Invalid selection")
            If SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Database Then Throw New Exception("Invalid selection, please select only database objects")

            Dim wizard As New ezsmWizard(frmEntMainPage)
            wizard.ShrinkDialog(SelectedItems)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    Private Sub mnuUpdateStatistics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdateStatistics.Click
        Try
            If SelectedItems.Count = 0 Then Throw New Exception("Invalid selection")
            If SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Database Then Throw New Exception("Invalid selection, please select only database objects")

            ' MsgBox returns a MsgBoxResult that is compared with DialogResult values. Both
            ' enumerations use 1 for OK and 2 for Cancel, so the comparisons below work.
            Dim result As DialogResult = MsgBox("Updating your database statistics is an optimization action for improving your database’s performance. This might be a long executing operation depending on your database size and structure.," & ControlChars.CrLf & "Update selected databases statistics now?", MsgBoxStyle.OkCancel)
            If result = DialogResult.Cancel Then Return
            ' Only OK opens the statistics action. The form is shown non-modally with this control
            ' as owner and receives the full selection.
            If result = DialogResult.OK Then
                Dim execute As New frmActionDbStatistics(SelectedItems)
                execute.Show(Me)
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    Private Sub mnuIntegrityCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIntegrityCheck.Click
        Try
            If SelectedItems.Count = 0 Then Throw New Exception("Invalid selection")
            If SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Database Then Throw New Exception("Invalid selection, please select only database objects")

            Dim wizard As New ezsmWizard(frmEntMainPage)
            wizard.IntegrityCheckDialog(SelectedItems)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    Private Sub mnuRestoreRegistered_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRestoreRegistered.Click
        Try
            GlobalMainPage.RestoreRegistered()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    Private Sub mnuRestorePointOfTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRestorePointOfTime.Click
        Try
            GlobalMainPage.RestorePointOfTime()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    Private Sub mnuRestoreExternal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRestoreExternal.Click
        Try
            GlobalMainPage.RestoreExternal()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Opening the database management centre needs exactly one selected item. The type test reads
    ''' the control-level SelectionType, not the item's own property, and the DatabaseController
    ''' privilege is then checked on that item's server.
    ''' </summary>
    Private Sub ctxManageDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxManageDatabase.Click
        Try
            If SelectedItems.Count <> 1 Then Throw New Exception("Please select a single database object for this operation")
            If SelectionType <> TreeSelectionTypeEnum.Database Then Throw New Exception("Please select a single database object for this operation")
            Servers(SelectedItems(0).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
            Dim manageDatabase As New frmMgmCenterDatabase(SelectedItems(0))
            manageDatabase.Show()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by Bring ONLINE, Take OFFLINE and Close Unfinished Restore: one action per selected
    ''' database, then the tree refreshes their servers.
    ''' </summary>
    Private Sub ctxDatabaseStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxDatabaseStatusOnline.Click, ctxDatabaseStatusOffline.Click, ctxDatabaseCloseUnfinishedRestore.Click
        Try
            If SelectedItems.Count = 0 Then Throw New Exception("Invalid selection")
            If SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Database Then Throw New Exception("Invalid selection, please select only database objects")

            ' The clicked item's Text serves as both the action name and the message prefix, so
            ' renaming a menu entry changes the confirmation and action titles too.
            Dim strAction As String = DirectCast(sender, ToolStripMenuItem).Text
            ' A status change runs WITH ROLLBACK IMMEDIATE; recovery ends the restore sequence.
            Dim strWarning As String = "Open transactions in them will be rolled back."
            ' Items are told apart by reference with Is. Any sender other than the restore or
            ' online item falls through to the OFFLINE branch below.
            If sender Is ctxDatabaseCloseUnfinishedRestore Then strWarning = "No further backups can be restored onto them afterwards."
            ' Only Yes continues. No, or closing the box, returns before any action is queued.
            If MsgBox(strAction & " (selected databases): " & strWarning & " Continue?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Return

            Dim objActions As New DynamicActionMethodCollection(strAction, strAction & " (selected databases)", Nothing)
            For Each objSelection As TreeSelection In SelectedItems
                ' The Database object is looked up by server name and then by database name. A
                ' missing entry fails here, before the action form is shown, and the Catch logs
                ' it.
                Dim objDatabase As Database = Servers(objSelection.ServerName).Databases(objSelection.DatabaseName)
                Dim strTitle As String = strAction & ": database '" & objSelection.DatabaseName & "' ('" & objSelection.ServerName & "')"
                If sender Is ctxDatabaseCloseUnfinishedRestore Then
                    ' AddressOf on objDatabase binds the delegate to this iteration's database
                    ' object, so each queued action targets its own database.
                    objActions.AddAction(strTitle, AddressOf objDatabase.CloseUnfinishedRestore, False)
                ElseIf sender Is ctxDatabaseStatusOnline Then
                    ' SetDatabaseStatus takes one Object parameter, so the database and the target
                    ' status travel together as a KeyValuePair.
                    objActions.AddAction(strTitle, AddressOf SetDatabaseStatus, False, New KeyValuePair(Of Database, DatabasePropertiesBASE.StatusEnum)(objDatabase, DatabasePropertiesBASE.StatusEnum.ONLINE))
                Else
                    objActions.AddAction(strTitle, AddressOf SetDatabaseStatus, False, New KeyValuePair(Of Database, DatabasePropertiesBASE.StatusEnum)(objDatabase, DatabasePropertiesBASE.StatusEnum.OFFLINE))
                End If
            Next

            Dim objForm As New DynamicActionForm(objActions)
            ' ShowDialog blocks until the action form closes. The refresh below therefore runs
            ' after the queued actions, whatever the dialog result.
            objForm.ShowDialog(Me.ParentForm)
            ' The refresh runs once per selected item, not once per distinct server. Three
            ' databases on one server refresh that server three times.
            For Each objSelection As TreeSelection In SelectedItems
                TreeServerRefreshSpecific(objSelection.ServerName)
            Next
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The action form's form of setting Properties.Status: the parameter pairs the database with its
    ''' new status.
    ''' </summary>
    Private Sub SetDatabaseStatus(ByVal objParam As Object)
        ' The Object parameter is converted implicitly to the KeyValuePair, so any other argument
        ' type throws InvalidCastException. With no Try here, that exception goes back to the
        ' action form that invoked the method.
        Dim objPair As KeyValuePair(Of Database, DatabasePropertiesBASE.StatusEnum) = objParam
        ' KeyValuePair is a value type, but Key holds a reference to the Database. The status is
        ' therefore set on the live database object, not on a copy.
        objPair.Key.Properties.Status = objPair.Value
    End Sub
#End Region


End Class
