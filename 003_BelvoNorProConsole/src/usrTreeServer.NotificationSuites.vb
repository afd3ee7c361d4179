' Handles the server tree's notification and alert commands. Combo boxes in the context menus
' apply a notification suite to the selected databases or servers. Menu items dismiss active
' alerts or open views of databases that lack rules or notification settings, and SetSelectedItem
' selects tree nodes from TreeSelection values. Each apply or dismiss command checks
' EnterpriseModule.GlobalTreeServer.SelectedItems, asks for options or confirmation, then passes a
' parameter object and a Prepare callback, which builds the list of steps, to a DynamicActionForm.
' The m_bolLoadingRules flag is shared by the apply methods and the combo handlers, so resetting a
' combo to its header item does not start another apply. The nested TreeServerClassCollection
' keeps the tree's server nodes in step with EnterpriseModule.Servers on a background thread and
' refreshes them through a TreeServerClass kept per server name.
#Region "Imports"

Imports BelvoNor.Pro.Console.EnterpriseModule

#End Region

Partial Public Class usrTreeServer
    Inherits System.Windows.Forms.UserControl

#Region "Class Declarations"

#End Region

#Region "Notifications"


#Region "Notification Suites"

    ''' <summary>
    ''' Shared by the database combo handlers: cmbObject is the combo that fired, and its selected
    ''' text is the suite name. A validation failure is thrown and reaches the Catch, which logs it
    ''' with the True argument that every user-triggered handler here passes. Whatever the outcome,
    ''' including Cancel, the Finally block puts the three database combos back on their header
    ''' item.
    ''' </summary>
    Private Sub ApplyDatabaseNotificationSuite(ByRef cmbObject As ToolStripComboBox)
        Try
            ' A choice in the combo closes its list and the context menu that holds it; under Mono
            ' they stayed open, and live, behind the dialog and after it.
            cmbObject.DroppedDown = False
            Me.cntServer.Close()
            Me.cntDatabase.Close()
            Me.ctxServerGroup.Close()

            ' The selection comes from the global tree, not from this control's own SelectedItems
            ' property.
            If EnterpriseModule.GlobalTreeServer.SelectedItems.Count = 0 Then
                Throw New Exception("Invalid selection, please select at least one item for this operation")
            End If
            ' Picking the header entry is refused rather than taken as a suite name.
            If cmbObject.SelectedItem = "-- NOTIFICATION SUITES --" Then
                Throw New Exception("Please select a notification suite to apply")
            End If

            ' The flag passed to the dialog is False only for the "BelvoNor Defaults..." entry.
            Dim dlgNotifactionDBDialog As New ezmsNotifactionDBDialog( _
            cmbObject.SelectedItem.ToString <> "BelvoNor Defaults...")
            ' Only Cancel stops here; any other DialogResult goes on to build and show the action
            ' form.
            If dlgNotifactionDBDialog.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            ' The Prepare callback receives a single Object, so everything it needs is bundled
            ' here. The dialog's choices, including the user and system database flags, are read
            ' now, before the action form runs.
            Dim attachStructure As New AttachSuitePrepareStructure
            attachStructure.SelectedItems = EnterpriseModule.GlobalTreeServer.SelectedItems
            attachStructure.RuleName = cmbObject.SelectedItem.ToString
            attachStructure.NotificationEmail = dlgNotifactionDBDialog.NotificationEmail
            attachStructure.NotificationEmailGroup = dlgNotifactionDBDialog.NotificationEmailGroup
            attachStructure.NotificationEventLog = dlgNotifactionDBDialog.NotificationEventLog
            attachStructure.NotificationSnmp = dlgNotifactionDBDialog.NotificationSnmp
            attachStructure.IncludeUserDatabases = dlgNotifactionDBDialog.NotificationApplyToUserDatabases
            attachStructure.IncludeSystemDatabases = dlgNotifactionDBDialog.NotificationApplyToSystemDatabases

            ' This attachStructure instance becomes the objParam handed to
            ' ApplyDatabaseNotificationSuitePrepare, so its type must match what that callback
            ' casts to.
            Dim preparedAction As New DynamicActionForm("Apply Database Notification", _
"Apply '" & attachStructure.RuleName & "' notification suite to databases", _
CType(My.Resources.Resource_Reports.ResourceManager.GetObject("note_pinned"), Drawing.Bitmap), AddressOf ApplyDatabaseNotificationSuitePrepare, attachStructure)
            ' Raised on the window's thread once the action window has run its steps; not when the
            ' dialog is cancelled or validation fails, because both leave the method before this line.
            AddHandler preparedAction.ActionCompleted, Sub(bolHasErrors) RaiseEvent TreeNotificationChanged()
            ' Show is non-modal, so this method returns, and its Finally block resets the combos,
            ' while the action window is still open.
            preparedAction.Show()
            preparedAction.Focus()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        Finally
            ' Setting SelectedItem raises SelectedIndexChanged. With m_bolLoadingRules True, the
            ' combo handlers below exit at once, so the reset does not re-enter an apply method.
            ' Finally runs on every exit path, so the reset also happens after the Cancel exit.
            Try
                m_bolLoadingRules = True
                Me.cmbDatabaseApplyNotificationSuiteDatabase.SelectedItem = "-- NOTIFICATION SUITES --"
                Me.cmbServerApplyNotificationSuiteDatabases.SelectedItem = "-- NOTIFICATION SUITES --"
                Me.cmbServerGroupNotificationSettingsApplyDatabases.SelectedItem = "-- NOTIFICATION SUITES --"
                m_bolLoadingRules = False
            Catch ex As Exception
                EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                        System.Reflection.MethodInfo.GetCurrentMethod.Name)
            End Try

        End Try
    End Sub

    ''' <summary>
    ''' Builds the step list for the server action form from the AttachSuitePrepareStructure it is
    ''' given. A Server selection adds one attach step for that server; a Group selection adds one
    ''' step per server node under that group in NodesGroups; Database and other selection types add
    ''' nothing. Each step calls ApplyNotificationSuite with AppliesTo SERVER and a blank
    ''' DatabaseName. Example: a group "Prod" holding SQL1 and SQL2 gives two steps labelled "Attach
    ''' server 'SQL1'..." and "Attach server 'SQL2'...". Any error is logged and Nothing is returned
    ''' instead of a partial list.
    ''' </summary>
    Private Function ApplyServerNotificationSuitePrepare(ByVal objParam As Object) As DynamicActionMethodCollection
        Try
            Dim attachStructure As AttachSuitePrepareStructure = CType(objParam, AttachSuitePrepareStructure)
            Dim notificationApplyMethods As New DynamicActionMethodCollection
            For Each selSelectionItem As TreeSelection In attachStructure.SelectedItems
                Dim notificationApplyStructure As New ApplyNotificationSuiteStructure
                notificationApplyStructure.AppliesTo = BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.SERVER
                notificationApplyStructure.RuleName = attachStructure.RuleName
                notificationApplyStructure.NotificationEmail = attachStructure.NotificationEmail
                notificationApplyStructure.NotificationEmailGroup = attachStructure.NotificationEmailGroup
                notificationApplyStructure.NotificationEventLog = attachStructure.NotificationEventLog
                notificationApplyStructure.NotificationSnmp = attachStructure.NotificationSnmp

                Select Case selSelectionItem.SelectionType
                    Case TreeSelection.TreeSelectionTypeEnum.Server
                        notificationApplyStructure.ServerName = selSelectionItem.ServerName
                        notificationApplyStructure.DatabaseName = ""
                        notificationApplyMethods.AddAction("Attach server '" & selSelectionItem.ServerName & "' to notification suite '" & attachStructure.RuleName & "'", _
                            AddressOf ApplyNotificationSuite, False, notificationApplyStructure)
                    Case TreeSelection.TreeSelectionTypeEnum.Group
                        ' The group's child nodes are looked up by GroupName, and each node's Text
                        ' is used as the server name.
                        For Each expNode As TreeNode In Me.NodesGroups(selSelectionItem.GroupName).Nodes
                            notificationApplyStructure.ServerName = expNode.Text
                            notificationApplyStructure.DatabaseName = ""
                            notificationApplyMethods.AddAction("Attach server '" & expNode.Text & "' to notification suite '" & attachStructure.RuleName & "'", _
                            AddressOf ApplyNotificationSuite, False, notificationApplyStructure)
                        Next
                End Select
            Next
            Return notificationApplyMethods
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Server counterpart of ApplyDatabaseNotificationSuite, with the same selection and header
    ''' checks. The options come from ezmsNotifactionSrvDialog, which supplies no user or system
    ''' database flags, and the steps are built by ApplyServerNotificationSuitePrepare. Only the
    ''' server and server-group menus are closed here.
    ''' </summary>
    Private Sub ApplyServerNotificationSuite(ByRef cmbObject As ToolStripComboBox)
        Try
            cmbObject.DroppedDown = False
            Me.cntServer.Close()
            Me.ctxServerGroup.Close()
            If EnterpriseModule.GlobalTreeServer.SelectedItems.Count = 0 Then
                Throw New Exception("Invalid selection, please select at least one item for this operation")
            End If
            If cmbObject.SelectedItem = "-- NOTIFICATION SUITES --" Then
                Throw New Exception("Please select a notification suite to apply")
            End If

            ' The Boolean passed to the dialog is False only for the "BelvoNor Defaults..." entry,
            ' as in the database path.
            Dim dlgNotifactionSrvDialog As New ezmsNotifactionSrvDialog( _
            cmbObject.SelectedItem.ToString <> "BelvoNor Defaults...")
            If dlgNotifactionSrvDialog.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            Dim attachStructure As New AttachSuitePrepareStructure
            attachStructure.SelectedItems = EnterpriseModule.GlobalTreeServer.SelectedItems
            attachStructure.RuleName = cmbObject.SelectedItem.ToString
            attachStructure.NotificationEmail = dlgNotifactionSrvDialog.NotificationEmail
            attachStructure.NotificationEmailGroup = dlgNotifactionSrvDialog.NotificationEmailGroup
            attachStructure.NotificationEventLog = dlgNotifactionSrvDialog.NotificationEventLog
            attachStructure.NotificationSnmp = dlgNotifactionSrvDialog.NotificationSnmp

            Dim preparedAction As New DynamicActionForm("Apply Server Notifications", _
"Apply '" & attachStructure.RuleName & "' notification suite to servers", _
CType(My.Resources.Resource_Reports.ResourceManager.GetObject("note_pinned"), Drawing.Bitmap), AddressOf ApplyServerNotificationSuitePrepare, attachStructure)
            ' bolHasErrors is ignored, so TreeNotificationChanged is raised whether or not any
            ' step failed.
            AddHandler preparedAction.ActionCompleted, Sub(bolHasErrors) RaiseEvent TreeNotificationChanged()
            preparedAction.Show()
            preparedAction.Focus()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        Finally
            ' Only the two server combos are reset here; the database combos keep their current
            ' item.
            Try
                m_bolLoadingRules = True
                Me.cmbServerApplyNotificationSuiteServer.SelectedItem = "-- NOTIFICATION SUITES --"
                Me.cmbServerGroupNotificationSettingsApplyServers.SelectedItem = "-- NOTIFICATION SUITES --"
                m_bolLoadingRules = False
            Catch ex As Exception
                EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                        System.Reflection.MethodInfo.GetCurrentMethod.Name)
            End Try

        End Try
    End Sub

    ''' <summary>
    ''' The combo handlers differ only in the combo they pass and the path they take: the
    ''' Databases/Database combos go to ApplyDatabaseNotificationSuite, and the Servers/Server
    ''' combos go to ApplyServerNotificationSuite. The m_bolLoadingRules check keeps the apply
    ''' methods' own reset of the combos from starting a new apply.
    ''' </summary>
    Private Sub cmbServerGroupNotificationSettingsApplyDatabases_SelectedIndexChanged(ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles cmbServerGroupNotificationSettingsApplyDatabases.SelectedIndexChanged
        Try
            If Me.m_bolLoadingRules Then Exit Sub
            Me.ApplyDatabaseNotificationSuite(Me.cmbServerGroupNotificationSettingsApplyDatabases)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub cmbServerGroupNotificationSettingsApplyServers_SelectedIndexChanged(ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles cmbServerGroupNotificationSettingsApplyServers.SelectedIndexChanged
        Try
            If Me.m_bolLoadingRules Then Exit Sub
            Me.ApplyServerNotificationSuite(Me.cmbServerGroupNotificationSettingsApplyServers)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub cmbServerApplyNotificationSuiteServer_SelectedIndexChanged(ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles cmbServerApplyNotificationSuiteServer.SelectedIndexChanged
        Try
            If Me.m_bolLoadingRules Then Exit Sub
            Me.ApplyServerNotificationSuite(Me.cmbServerApplyNotificationSuiteServer)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub cmbServerApplyNotificationSuiteDatabases_SelectedIndexChanged(ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles cmbServerApplyNotificationSuiteDatabases.SelectedIndexChanged
        Try
            If Me.m_bolLoadingRules Then Exit Sub
            Me.ApplyDatabaseNotificationSuite(Me.cmbServerApplyNotificationSuiteDatabases)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub cmbDatabaseApplyNotificationSuiteDatabase_SelectedIndexChanged(ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles cmbDatabaseApplyNotificationSuiteDatabase.SelectedIndexChanged
        Try
            If Me.m_bolLoadingRules Then Exit Sub
            Me.ApplyDatabaseNotificationSuite(Me.cmbDatabaseApplyNotificationSuiteDatabase)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region


#End Region

#Region "Alerts"

    ''' <summary>
    ''' Asks for confirmation, then opens the dismiss-database-alerts action form for the global
    ''' selection. The wording is chosen from the type of the first selected item only. For example,
    ''' a selection that starts with a group and also holds a database gets the group wording, and
    ''' the whole selection is still passed on. A first item of any other type is refused.
    ''' </summary>
    Private Sub RemoveDatabaseActiveAlerts()
        Try
            Dim selDbSelection As TreeSelectionCollection = EnterpriseModule.GlobalTreeServer.SelectedItems
            If selDbSelection.Count = 0 Then
                Throw New Exception("Invalid selection, please select at least one item for this operation")
            End If
            Dim strAction As String = ""
            Select Case selDbSelection(0).SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Database
                    strAction = "Are you sure you wish to dismiss all active alerts from selected databases?"
                Case TreeSelection.TreeSelectionTypeEnum.Server
                    strAction = "Are you sure you wish to dismiss all active alerts from all databases in selected servers?"
                Case TreeSelection.TreeSelectionTypeEnum.Group
                    strAction = "Are you sure you wish to dismiss all active alerts from all databases in selected groups?"
                Case Else
                    Throw New Exception("Invalid selection, selected items are invalid for this operation")
            End Select

            ' MsgBoxResult.Yes and DialogResult.Yes share the value 6, so a Yes answer compares
            ' equal here; any other answer does nothing.
            Dim alertsDialogAnswer As Windows.Forms.DialogResult = _
            MsgBox(strAction, MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
            If alertsDialogAnswer = Windows.Forms.DialogResult.Yes Then
                ' The selection collection itself becomes the objParam of
                ' RemoveDatabaseActiveAlertsPrepare. Unlike the apply commands, this form is shown
                ' with the parent form as owner, and no completion event is hooked.
                Dim preparedAction As New DynamicActionForm("Dismiss Database Alerts", _
    "Dismiss all active alerts from databases", _
    CType(My.Resources.Resource_Reports.ResourceManager.GetObject("note_delete"), Drawing.Bitmap), AddressOf RemoveDatabaseActiveAlertsPrepare, selDbSelection)
                preparedAction.Show(Me.ParentForm)
                preparedAction.Focus()
            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' One entry point shared by the database, server and server-group menu items.
    ''' </summary>
    Private Sub RemoveDatabaseActiveAlertsHandler(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles ctxDbDismissAlerts.Click, RemoveAllActiveAlertsFromAllDatabasesToolStripMenuItem.Click, _
     ctxServerGroupNotificationSettingsRemoveDatabasesAlerts.Click
        Try
            Me.RemoveDatabaseActiveAlerts()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Server-level counterpart of RemoveDatabaseActiveAlerts: only Server and Group first items
    ''' are accepted, so a selection that starts with a database is refused here although the
    ''' database command accepts it.
    ''' </summary>
    Private Sub RemoveServersActiveAlerts()
        Try
            Dim selServerSelection As TreeSelectionCollection = EnterpriseModule.GlobalTreeServer.SelectedItems
            If selServerSelection.Count = 0 Then
                Throw New Exception("Invalid selection, please select at least one item for this operation")
            End If
            Dim strAction As String = ""
            Select Case selServerSelection(0).SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Server
                    strAction = "Are you sure you wish to dismiss all active alerts from all selected servers?"
                Case TreeSelection.TreeSelectionTypeEnum.Group
                    strAction = "Are you sure you wish to dismiss all active alerts from all servers in selected groups?"
                Case Else
                    Throw New Exception("Invalid selection, selected items are invalid for this operation")
            End Select

            Dim alertsDialogAnswer As Windows.Forms.DialogResult = _
            MsgBox(strAction, MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
            If alertsDialogAnswer = Windows.Forms.DialogResult.Yes Then
                Dim preparedAction As New DynamicActionForm("Dismiss Server Alerts", _
    "Dismiss all active alerts from servers", _
    CType(My.Resources.Resource_Reports.ResourceManager.GetObject("note_delete"), Drawing.Bitmap), AddressOf RemoveServersActiveAlertsPrepare, selServerSelection)
                preparedAction.Show(Me.ParentForm)
                preparedAction.Focus()
            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Shared by the server menu item and the server-group menu item.
    ''' </summary>
    Private Sub RemoveServerActiveAlertsHandler(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles RemoveAllActiveAlertsFromServerToolStripMenuItem.Click, ctxServerGroupNotificationSettingsRemoveServersAlerts.Click
        Try
            Me.RemoveServersActiveAlerts()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub


    ''' <summary>
    ''' Callback for the dismiss-database-alerts action form: one dismiss-all action per database
    ''' the selection stands for.
    ''' </summary>
    Private Function RemoveDatabaseActiveAlertsPrepare(ByVal objParam As Object) As DynamicActionMethodCollection
        Try
            Dim objActions As New DynamicActionMethodCollection
            ' SelectedDatabases yields pairs in which Key indexes Servers and Value is the
            ' database name, as the step label "database 'Value' ('Key')" shows.
            For Each objPair As KeyValuePair(Of String, String) In SelectedDatabases(CType(objParam, TreeSelectionCollection))
                ' The alert collection for each database is obtained now, while the steps are
                ' prepared. The step holds a delegate bound to that collection instance's
                ' DismissAll.
                Dim colAlerts As BelvoNor.Engine.Pro.ActiveAlertCollection = Servers(objPair.Key).ActiveAlerts(False, objPair.Value, "", -1, -1)
                objActions.AddAction("Dismiss all active alerts of database '" & objPair.Value & "' ('" & objPair.Key & "')", AddressOf colAlerts.DismissAll, False)
            Next
            Return objActions
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Callback for the dismiss-server-alerts action form: one dismiss-all action per server the
    ''' selection stands for (a blank database name scopes the collection to server alerts).
    ''' </summary>
    Private Function RemoveServersActiveAlertsPrepare(ByVal objParam As Object) As DynamicActionMethodCollection
        Try
            Dim objActions As New DynamicActionMethodCollection
            ' Each server name from SelectedServers gives exactly one dismiss step.
            For Each strServerName As String In SelectedServers(CType(objParam, TreeSelectionCollection))
                Dim colAlerts As BelvoNor.Engine.Pro.ActiveAlertCollection = Servers(strServerName).ActiveAlerts(False, "", -1, -1)
                objActions.AddAction("Dismiss all active alerts of server '" & strServerName & "'", AddressOf colAlerts.DismissAll, False)
            Next
            Return objActions
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Two menu items open the same non-modal view, built from the global selection at the moment
    ''' of the click.
    ''' </summary>
    Private Sub mnuSeekForDatabaseWithOutMaintenanceRulesToolStripMenuItem_Click(ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles mnuSeekForDatabaseWithOutMaintenanceRulesToolStripMenuItem.Click, ShowDatabasesWithNoMaintenanceRulesToolStripMenuItem.Click
        Try
            Dim fmDisplay As New ezmsViewNoneAttachedDB(EnterpriseModule.GlobalTreeServer.SelectedItems)
            fmDisplay.Show()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Two menu items open the same non-modal view of databases without notification settings,
    ''' built from the global selection.
    ''' </summary>
    Private Sub mnuShowAllDatabaseWithoutActiveAlertsToolStripMenuItem_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles mnuShowAllDatabaseWithoutActiveAlertsToolStripMenuItem.Click, ShowDatabasesWithNoNotificationSettingsToolStripMenuItem.Click
        Try
            Dim fmDisplay As New ezmsViewDbWithoutNotification(EnterpriseModule.GlobalTreeServer.SelectedItems)
            fmDisplay.Show()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other commands, this one reads this control's own SelectedItems and does nothing
    ''' when it is empty. The alerts dialog is modal.
    ''' </summary>
    Private Sub ctxNotificationActiveAlerts_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles ctxServerNotificationActiveAlerts.Click, _
      ctxDatabaseNotificationActiveAlerts.Click
        Try
            If Me.SelectedItems.Count > 0 Then
                Dim selAlertsDialog As New ezmsAlertsDialog
                selAlertsDialog.SelectedItems = Me.SelectedItems
                selAlertsDialog.ShowDialog(Me)
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

#Region "Selection"

    ''' <summary>
    ''' Replaces the tree's selection with the nodes matching the given items. Groups are top-level
    ''' nodes keyed by group name, server nodes are keyed "Group|Server", and database nodes are
    ''' keyed "Group|Server|Database", found with Find across the whole tree. Items with no matching
    ''' node are dropped. If anything throws before the final assignment, the previous selection
    ''' stays as it was.
    ''' </summary>
    Public Sub SetSelectedItem(ByVal ParamArray colSelectedItems() As TreeSelection)
        Try
            Dim arrSelectedNodes As New ArrayList
            For Each selSelectionItem As TreeSelection In colSelectedItems
                Select Case selSelectionItem.SelectionType
                    Case TreeSelection.TreeSelectionTypeEnum.Group
                        If Me.usrTree.Nodes.ContainsKey(selSelectionItem.GroupName) Then
                            arrSelectedNodes.Add(Me.usrTree.Nodes(selSelectionItem.GroupName))
                        End If
                    Case TreeSelection.TreeSelectionTypeEnum.Server
                        ' The group node is expanded so the server node is visible once selected.
                        If Me.usrTree.Nodes.Find(selSelectionItem.GroupName & "|" & selSelectionItem.ServerName, True).Length > 0 Then
                            If Me.usrTree.Nodes.ContainsKey(selSelectionItem.GroupName) AndAlso Not Me.usrTree.Nodes(selSelectionItem.GroupName).IsExpanded Then
                                Me.usrTree.Nodes(selSelectionItem.GroupName).Expand()
                            End If
                            arrSelectedNodes.Add(Me.usrTree.Nodes.Find(selSelectionItem.GroupName & "|" & selSelectionItem.ServerName, True)(0))
                        End If
                    Case TreeSelection.TreeSelectionTypeEnum.Database
                        ' Example: group "Prod", server "SQL1" and database "Sales" give the key
                        ' "Prod|SQL1|Sales". Nodes "Prod" and "Prod|SQL1" are expanded first, if
                        ' they are collapsed.
                        If Me.usrTree.Nodes.Find(selSelectionItem.GroupName & "|" & selSelectionItem.ServerName & "|" & selSelectionItem.DatabaseName, True).Length > 0 Then
                            If Me.usrTree.Nodes.ContainsKey(selSelectionItem.GroupName) AndAlso Not Me.usrTree.Nodes(selSelectionItem.GroupName).IsExpanded Then
                                Me.usrTree.Nodes(selSelectionItem.GroupName).Expand()
                            End If
                            If Me.usrTree.Nodes.Find(selSelectionItem.GroupName & "|" & selSelectionItem.ServerName, True).Length > 0 AndAlso Not Me.usrTree.Nodes.Find(selSelectionItem.GroupName & "|" & selSelectionItem.ServerName, True)(0).IsExpanded Then
                                Me.usrTree.Nodes.Find(selSelectionItem.GroupName & "|" & selSelectionItem.ServerName, True)(0).Expand()
                            End If
                            arrSelectedNodes.Add(Me.usrTree.Nodes.Find(selSelectionItem.GroupName & "|" & selSelectionItem.ServerName & "|" & selSelectionItem.DatabaseName, True)(0))
                        End If
                End Select
            Next
            ' The whole list replaces the selection, so an empty list clears it.
            Me.usrTree.SelectedNodes = arrSelectedNodes
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Tree Server Classes"

    Partial Private Class TreeServerClassCollection
        ''' <summary>
        ''' Owning tree control; every node lookup and Invoke in this class goes through it.
        ''' </summary>
        Private m_usrTree As usrTreeServer
        Private m_trdRefreshAllServers As System.Threading.Thread
        Private m_trdServersRefresh As System.Threading.Thread
        ''' <summary>
        ''' Pause in milliseconds after each full pass. Passes never overlap, and each pass also
        ''' sleeps 30 ms per server. Example: with 20 servers, a cycle takes at least 20 × 30 + 1000
        ''' = 1600 ms.
        ''' </summary>
        Private m_intServersRefreshInterval As Integer = 1000
        ''' <summary>
        ''' Loop condition of AutoRefreshServers; set before the thread starts and cleared in
        ''' StopAutoRefresh.
        ''' </summary>
        Private m_bolAutoServersRefresh As Boolean = False
        Private m_bolCurrentlyRefreshing As Boolean = False
        ''' <summary>
        ''' Per-server refresh objects keyed by server node text, created on first use by the
        ''' TreeServerDictionary getter.
        ''' </summary>
        Private m_dicTreeServers As Dictionary(Of String, TreeServerClass)

        Public Sub New(ByRef usrTree As usrTreeServer)
            m_usrTree = usrTree
        End Sub

        Private ReadOnly Property TreeServer() As usrTreeServer
            Get
                Return m_usrTree
            End Get
        End Property

        Public ReadOnly Property TreeServerDictionary() As Dictionary(Of String, TreeServerClass)
            Get
                If m_dicTreeServers Is Nothing Then
                    m_dicTreeServers = New Dictionary(Of String, TreeServerClass)
                End If
                Return m_dicTreeServers
            End Get
        End Property

        ''' <summary>
        ''' The flag is set first so the new loop's first check passes. Any thread already held in
        ''' m_trdServersRefresh is aborted and dropped before a new one is started.
        ''' </summary>
        Public Sub StartAutoRefresh()
            Try
                m_bolAutoServersRefresh = True
                If m_trdServersRefresh IsNot Nothing Then
                    m_trdServersRefresh.Abort()
                    m_trdServersRefresh = Nothing
                End If
                m_trdServersRefresh = New System.Threading.Thread(AddressOf AutoRefreshServers)
                m_trdServersRefresh.Start()
            Catch ex As Exception
                EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                    System.Reflection.MethodInfo.GetCurrentMethod.Name)
            End Try
        End Sub

        ''' <summary>
        ''' Clearing the flag would also end the loop at its next check; the thread is then aborted
        ''' and released.
        ''' </summary>
        Public Sub StopAutoRefresh()
            Try
                m_bolAutoServersRefresh = False
                If m_trdServersRefresh IsNot Nothing Then
                    m_trdServersRefresh.Abort()
                    m_trdServersRefresh = Nothing
                End If
            Catch ex As Exception
                EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                    System.Reflection.MethodInfo.GetCurrentMethod.Name)
            End Try
        End Sub

        ''' <summary>
        ''' Runs on the background thread: one full pass, then the interval sleep, repeated until
        ''' the flag is cleared. Anything that ends the loop, including an abort, is logged, and
        ''' only a new StartAutoRefresh runs passes again.
        ''' </summary>
        Private Sub AutoRefreshServers()
            Try
                While m_bolAutoServersRefresh
                    RefreshServers()
                    System.Threading.Thread.Sleep(m_intServersRefreshInterval)
                End While
            Catch ex As Exception
                EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                    System.Reflection.MethodInfo.GetCurrentMethod.Name)
            End Try
        End Sub

        ''' <summary>
        ''' Makes the tree's server nodes match the Servers collection: every registered server gets a
        ''' node under its group (showing ServerWorking until its first refresh), and the nodes of
        ''' servers no longer registered, or now in another group, are removed together with their
        ''' refresh entries. The tree is changed on its own thread through Invoke.
        ''' </summary>
        Private Sub PopulateServers()
            ' Without a server collection there is nothing to compare against, so the tree is left
            ' unchanged.
            If EnterpriseModule.Servers Is Nothing Then Exit Sub
            ' Stale nodes are collected first and removed after the loops, because removing from
            ' nodGroup.Nodes while it is being enumerated would break the enumeration.
            Dim lstStaleNodes As New List(Of String())
            For Each nodGroup As TreeNode In Me.TreeServer.NodesGroups
                For Each nodServer As TreeNode In nodGroup.Nodes
                    Dim objServer As BelvoNor.Engine.Pro.SQLServer = EnterpriseModule.Servers(nodServer.Text)
                    ' A node is stale when its server is unknown or its group node name differs.
                    ' Example: SQL1 moved from the empty group to "Prod" still has a node under "-
                    ' Default Servers Group -", which differs from "Prod", so that node is removed
                    ' and the second pass adds one under Prod.
                    If objServer Is Nothing OrElse GroupNodeName(objServer.ServerGroupName) <> nodGroup.Name Then lstStaleNodes.Add(New String() {nodGroup.Name, nodServer.Text})
                Next
            Next
            For Each arrNode As String() In lstStaleNodes
                Me.TreeServer.Invoke(New TreeRemoveServerNodeDelegate(AddressOf Me.TreeServer.TreeRemoveServerNode), arrNode(0), arrNode(1))
            Next
            For Each objServer As BelvoNor.Engine.Pro.SQLServer In EnterpriseModule.Servers.Servers.Values
                Dim strGroupName As String = GroupNodeName(objServer.ServerGroupName)
                ' A node is added only when the key "Group|Server", such as "Prod|SQL1", is
                ' missing under its group node; existing nodes are left as they are.
                If Not (Me.TreeServer.NodesGroups.ContainsKey(strGroupName) AndAlso Me.TreeServer.NodesGroups(strGroupName).Nodes.ContainsKey(strGroupName & "|" & objServer.Name)) Then
                    Me.TreeServer.Invoke(New TreeVerifyServerNodeDelegate(AddressOf Me.TreeServer.TreeVerifyServerNode), strGroupName, objServer.Name, "ServerWorking", "", objServer)
                End If
            Next
        End Sub

        ''' <summary>
        ''' The group node key the tree methods use: an empty group is the default group.
        ''' </summary>
        Private Function GroupNodeName(ByVal strGroupName As String) As String
            ' Example: "" becomes "- Default Servers Group -", and "Prod" stays "Prod".
            If strGroupName = "" Then Return "- Default Servers Group -"
            Return strGroupName
        End Function

        Public Sub RefreshServers()
            Try
                ' Populating first means the loop below sees nodes for newly registered servers
                ' and none for removed ones.
                PopulateServers()
                Dim colAttachedRules As BelvoNor.Engine.Pro.RuleAttachmentCollection = Nothing
                ' The attachments are read once per pass and the same collection is handed to
                ' every server. If reading fails, each server gets Nothing and the pass continues.
                Try
                    colAttachedRules = EnterpriseModule.Servers.SqlManageServer.MaintenanceRulesAttachments
                Catch ex As Exception
                End Try
                Try
                    ' An error outside the per-server block ends only this pass; under auto
                    ' refresh, the next pass starts after the interval.
                    For Each nodGroup As TreeNode In Me.TreeServer.NodesGroups
                        For Each nodServer As TreeNode In nodGroup.Nodes
                            Try
                                ' Entries are created the first time a server node is seen, with
                                ' the group node's Text, and are kept across passes.
                                If Not Me.TreeServerDictionary.ContainsKey(nodServer.Text) Then
                                    Me.TreeServerDictionary.Add(nodServer.Text, New TreeServerClass(Me.TreeServer, nodServer.Text, nodGroup.Text))
                                End If
                                If Me.TreeServerDictionary.ContainsKey(nodServer.Text) Then
                                    Me.TreeServerDictionary(nodServer.Text).AttachedRules = colAttachedRules
                                End If
                                If Me.TreeServerDictionary.ContainsKey(nodServer.Text) Then
                                    Me.TreeServerDictionary(nodServer.Text).RefreshServer()
                                End If
                            Catch ex As Exception
                                EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                                    System.Reflection.MethodInfo.GetCurrentMethod.Name)
                            End Try
                            ' The 30 ms pause comes after every server, including one whose
                            ' refresh failed, and spaces out the refreshes.
                            System.Threading.Thread.Sleep(30)
                        Next
                    Next
                Catch ex As Exception
                    EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                        System.Reflection.MethodInfo.GetCurrentMethod.Name)
                End Try
            Catch ex As Exception
                EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, _
                    System.Reflection.MethodInfo.GetCurrentMethod.Name)
            End Try
        End Sub
    End Class

#End Region

End Class
