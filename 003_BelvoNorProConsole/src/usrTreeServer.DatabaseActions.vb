' Partial user-control code for the server tree that acts on the current tree selection: it
' removes or detaches databases, opens query and table-information windows, fills the
' notification-suite and maintenance-suite combo boxes, and detaches every maintenance rule from
' the selected databases, servers or groups. Each menu handler first checks the selection and asks
' for confirmation, then passes the selection to a separate form. During a combo refill the shared
' flag m_bolLoadingRules stays set. Rule detaching is split into three steps: a confirmation
' method, a prepare function that turns the selection into a list of detach actions, and a close
' handler that raises TreeMaintenanceChanged.
#Region "Imports"

Imports System.Collections.Generic
Imports BelvoNor.Engine.Pro
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Drawing

#End Region

Partial Public Class usrTreeServer
    Inherits System.Windows.Forms.UserControl

#Region "Attributes"

#End Region

#Region "Remove Database"

    ''' <summary>
    ''' Deletes the selected databases after a Yes/No warning. The work itself is handed to
    ''' frmActionDbRemove in DELETE mode.
    ''' </summary>
    Private Sub mnuRemoveDbDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRemoveDbDelete.Click
        Try
            'WARNING !!! WARNING !!! WARNING !!!
            'Deleting a database also deletes it's physical files and CANNOT be undone!
            'Are you sure you wish to delete selected database(s)?
            Dim resp As DialogResult = CType(MsgBox( _
                            "WARNING !!! WARNING !!! WARNING !!!" & ControlChars.NewLine & _
                            ControlChars.NewLine & _
                            "Deleting a database also deletes it's physical files and CANNOT be undone!" & ControlChars.NewLine & _
                            "Are you sure you wish to delete selected database(s)?", _
                            MsgBoxStyle.YesNo, "DELETE DATABASE CONFIRMATION"), System.Windows.Forms.DialogResult)
            ' Any answer other than Yes, including closing the box, leaves without creating the
            ' form.
            If Not (resp = DialogResult.Yes) Then
                Return
            End If

            ' The third argument is True only when exactly one item is selected; with three
            ' selected databases it is False. The form is shown modeless and owned by this
            ' control.
            Dim frm As New frmActionDbRemove(SelectedItems, frmActionDbRemove.DbRemoveTypeEnum.DELETE, SelectedItems.Count = 1)
            frm.Show(Me)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the delete handler, but the form runs in DETACH mode, so only the operation
    ''' type passed to frmActionDbRemove differs.
    ''' </summary>
    Private Sub mnuRemoveDbDetach_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRemoveDbDetach.Click
        Try
            'WARNING !!! 
            'Detaching the database will remove it from server and causing it to be UNAVAILABLE for users connections
            'Are you sure you wish to detach selected database(s)?
            Dim resp As DialogResult = CType(MsgBox( _
                            "WARNING !!! " & ControlChars.NewLine & _
                            ControlChars.NewLine & _
                            "Detaching the database will remove it from server and causing it to be UNAVAILABLE for users connections" & ControlChars.NewLine & _
                            "Are you sure you wish to detach selected database(s)?", _
                            MsgBoxStyle.YesNo, "DELETE DATABASE CONFIRMATION"), System.Windows.Forms.DialogResult)
            ' Only an explicit Yes continues; otherwise nothing is created.
            If Not (resp = DialogResult.Yes) Then
                Return
            End If

            ' The whole current selection is passed, with the single-item flag worked out the same
            ' way as for delete.
            Dim frm As New frmActionDbRemove(SelectedItems, frmActionDbRemove.DbRemoveTypeEnum.DETACH, SelectedItems.Count = 1)
            frm.Show(Me)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

#End Region

#Region "Query Window"

    ''' <summary>
    ''' Opens a query window for exactly one selected item. Failures, including the selection check,
    ''' surface through the Catch and the logger.
    ''' </summary>
    Private Sub ctxDatabaseStartQuery_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ctxDatabaseStartQuery.Click
        Try
            ' An exception carries this message to the Catch below, which passes it to the logger.
            ' Zero or two-plus selected items never reach the privilege check.
            If (SelectedItems.Count <> 1) Then Throw New Exception("Please select a single database for new query" & ControlChars.NewLine & _
                                                                "(For executing queries on multiple servers/databases, use button on the main menu: 'Multi-Server Scripting')")

            ' The selected item's server is looked up by name in Servers, and its
            ' MultiServerScripting privilege check runs before any query form is built.
            Servers(SelectedItems(0).ServerName).ValidateSecurity(BelvoNor.Engine.Base.PrivilegesBASE.PrivilegesEnum.MultiServerScripting, True)
            Dim frm As New frmQuery(SelectedItems(0))
            frm.Show()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

#End Region

#Region "Table Info"

    ''' <summary>
    ''' Shows table information for one database in a modal dialog owned by this control.
    ''' </summary>
    Private Sub ctxDatabaseStartTables_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ctxDatabaseStartTables.Click
        Try
            ' Both checks throw the same message, so a wrong count and a wrong item kind look the
            ' same to the user.
            If (SelectedItems.Count <> 1) Then Throw New Exception("Please select a single database to view tables")
            ' A single selected server or group is rejected here, because the dialog needs a
            ' database name.
            If Not (SelectedItems(0).SelectionType = TreeSelection.TreeSelectionTypeEnum.Database) Then Throw New Exception("Please select a single database to view tables")

            Dim frm As New ezmsTableInfoDialog(SelectedItems(0).ServerName, SelectedItems(0).DatabaseName)
            frm.ShowDialog(Me)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod().Name, True)
        End Try

    End Sub

#End Region

#Region "Drag n Drop"

    ''' <summary>
    ''' Rebuilds the three database-level notification-suite combos. Each list ends up as a header,
    ''' then the names of the database alert rules, then a defaults entry, with the header selected.
    ''' With rules A and B the list is header, A, B, defaults: four items.
    ''' </summary>
    Public Sub RefreshDatabaseNotificationSuites()
        Try
            ' m_bolLoadingRules is set for the whole rebuild, and the Finally clears it again even
            ' when filling fails.
            m_bolLoadingRules = True
            Me.cmbDatabaseApplyNotificationSuiteDatabase.Items.Clear()
            Me.cmbServerApplyNotificationSuiteDatabases.Items.Clear()
            Me.cmbServerGroupNotificationSettingsApplyDatabases.Items.Clear()

            Me.cmbDatabaseApplyNotificationSuiteDatabase.Items.Add("-- NOTIFICATION SUITES --")
            Me.cmbServerApplyNotificationSuiteDatabases.Items.Add("-- NOTIFICATION SUITES --")
            Me.cmbServerGroupNotificationSettingsApplyDatabases.Items.Add("-- NOTIFICATION SUITES --")

            ' With no Servers or no SqlManageServer, each combo holds only the header and the
            ' defaults entry.
            If Not Servers Is Nothing AndAlso Not Servers.SqlManageServer Is Nothing Then
                ' The rule set returned for database-scoped alerts is cast to a dictionary keyed
                ' by string, and only its values are listed, in dictionary enumeration order.
                For Each rule As AlertCfgRule In CType(Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(CustomAlertDefinition.AlertAppliesToEnum.Database), Dictionary(Of String, AlertCfgRule)).Values
                    Me.cmbDatabaseApplyNotificationSuiteDatabase.Items.Add(rule.Name)
                    Me.cmbServerApplyNotificationSuiteDatabases.Items.Add(rule.Name)
                    Me.cmbServerGroupNotificationSettingsApplyDatabases.Items.Add(rule.Name)
                Next
            End If

            Me.cmbDatabaseApplyNotificationSuiteDatabase.Items.Add("BelvoNor Defaults...")
            Me.cmbServerApplyNotificationSuiteDatabases.Items.Add("BelvoNor Defaults...")
            Me.cmbServerGroupNotificationSettingsApplyDatabases.Items.Add("BelvoNor Defaults...")

            ' SelectedItem is matched by the header string added first, so the header becomes the
            ' visible choice after the refill.
            Me.cmbDatabaseApplyNotificationSuiteDatabase.SelectedItem = "-- NOTIFICATION SUITES --"
            Me.cmbServerApplyNotificationSuiteDatabases.SelectedItem = "-- NOTIFICATION SUITES --"
            Me.cmbServerGroupNotificationSettingsApplyDatabases.SelectedItem = "-- NOTIFICATION SUITES --"
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod().Name)
        Finally
            m_bolLoadingRules = False
        End Try
    End Sub

    ''' <summary>
    ''' Server-level version of the database refresh. It fills two combos from the server-scoped
    ''' alert rules, using the same header, rules, defaults layout and the same flag handling.
    ''' </summary>
    Public Sub RefreshServerNotificationSuites()
        Try
            m_bolLoadingRules = True
            Me.cmbServerApplyNotificationSuiteServer.Items.Clear()
            Me.cmbServerGroupNotificationSettingsApplyServers.Items.Clear()

            Me.cmbServerApplyNotificationSuiteServer.Items.Add("-- NOTIFICATION SUITES --")
            Me.cmbServerGroupNotificationSettingsApplyServers.Items.Add("-- NOTIFICATION SUITES --")

            ' Without a loaded SqlManageServer only the header and the defaults entry appear.
            If Not Servers Is Nothing AndAlso Not Servers.SqlManageServer Is Nothing Then
                For Each rule As AlertCfgRule In CType(Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(CustomAlertDefinition.AlertAppliesToEnum.Server), Dictionary(Of String, AlertCfgRule)).Values
                    Me.cmbServerApplyNotificationSuiteServer.Items.Add(rule.Name)
                    Me.cmbServerGroupNotificationSettingsApplyServers.Items.Add(rule.Name)
                Next
            End If

            Me.cmbServerApplyNotificationSuiteServer.Items.Add("BelvoNor Defaults...")
            Me.cmbServerGroupNotificationSettingsApplyServers.Items.Add("BelvoNor Defaults...")

            Me.cmbServerApplyNotificationSuiteServer.SelectedItem = "-- NOTIFICATION SUITES --"
            Me.cmbServerGroupNotificationSettingsApplyServers.SelectedItem = "-- NOTIFICATION SUITES --"
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod().Name)
        Finally
            m_bolLoadingRules = False
        End Try

    End Sub

    ''' <summary>
    ''' Refills the three maintenance-suite combos from the SQLManage maintenance suites. The layout
    ''' is header, suite names, then a final decide-for-me entry, and the header is selected at the
    ''' end.
    ''' </summary>
    Public Sub RefreshMaintenanceSuites()
        Try
            ' The loading flag stays set during Clear and Add, and the Finally resets it on
            ' success or error.
            m_bolLoadingRules = True
            Me.cmbServerApplyMaintenanceSuiteDatabases.Items.Clear()
            Me.cmbDatabaseApplyMaintenanceSuiteDatabase.Items.Clear()
            Me.cmbServerGroupMaintenanceSettingsApply.Items.Clear()

            Me.cmbServerApplyMaintenanceSuiteDatabases.Items.Add("-- MAINTENANCE SUITES --")
            Me.cmbDatabaseApplyMaintenanceSuiteDatabase.Items.Add("-- MAINTENANCE SUITES --")
            Me.cmbServerGroupMaintenanceSettingsApply.Items.Add("-- MAINTENANCE SUITES --")

            ' With no server data the lists contain just the header and the closing entry.
            If Not Servers Is Nothing AndAlso Not Servers.SqlManageServer Is Nothing Then
                For Each suite As MaintenanceSuite In Servers.SqlManageServer.SQLManage.MaintenanceSuites
                    Me.cmbServerApplyMaintenanceSuiteDatabases.Items.Add(suite.Name)
                    Me.cmbDatabaseApplyMaintenanceSuiteDatabase.Items.Add(suite.Name)
                    Me.cmbServerGroupMaintenanceSettingsApply.Items.Add(suite.Name)
                Next
            End If
            Me.cmbServerApplyMaintenanceSuiteDatabases.Items.Add("Let BelvoNor Decide...")
            Me.cmbDatabaseApplyMaintenanceSuiteDatabase.Items.Add("Let BelvoNor Decide...")
            Me.cmbServerGroupMaintenanceSettingsApply.Items.Add("Let BelvoNor Decide...")

            Me.cmbServerApplyMaintenanceSuiteDatabases.SelectedItem = "-- MAINTENANCE SUITES --"
            Me.cmbDatabaseApplyMaintenanceSuiteDatabase.SelectedItem = "-- MAINTENANCE SUITES --"
            Me.cmbServerGroupMaintenanceSettingsApply.SelectedItem = "-- MAINTENANCE SUITES --"
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod().Name)
        Finally
            m_bolLoadingRules = False
        End Try
    End Sub

#End Region

#Region "Handlers"

#Region "Detach Maintenance Suite"

    ''' <summary>
    ''' Builds, but does not run, one action per maintenance rule attached to every database covered
    ''' by the selection. Each action pairs a readable description with a delegate to that rule's
    ''' Detach. It returns Nothing if the outer loop fails.
    ''' </summary>
    Private Function DetachMaintenanceSuitePrepare(ByVal objParam As Object) As DynamicActionMethodCollection
        Try
            ' objParam must be a TreeSelectionCollection; any other object makes the cast throw,
            ' which ends in the outer Catch.
            Dim objSelection As TreeSelectionCollection = CType(objParam, TreeSelectionCollection)
            Dim objReturn As New DynamicActionMethodCollection()

            ' Each item is expanded according to its own kind, so a mixed selection is handled
            ' item by item. Kinds with no Case here add nothing.
            For Each item As TreeSelection In objSelection
                Select Case item.SelectionType
                    Case TreeSelection.TreeSelectionTypeEnum.Database
                        ' The exact runtime type must be Database; a subclass instance would not
                        ' match this check.
                        If (item.ItemObject.GetType Is GetType(Database)) Then
                            ' The Try is per database, so a failure reading one database's
                            ' attachments is logged and the remaining items are still processed.
                            Try
                                ' RuleAttachment is read at indexes 0 through 3. For example, one
                                ' database with a rule at index 0 and two at index 2 yields three
                                ' actions.
                                For i As Integer = 0 To 3
                                    For Each rule As MaintenanceRuleAttach In DirectCast(item.ItemObject, Database).RuleAttachment(i)
                                        ' Every action is added with the flag False; the
                                        ' description names the database, server, rule and
                                        ' category.
                                        objReturn.AddAction("Remove maintenance rule from database '" & item.DatabaseName & "' ('" & item.ServerName & "') ['" & rule.RuleName & "'] ('" & rule.RuleCategory.ToString() & "')", AddressOf _
                                        rule.Detach, False)
                                    Next
                                Next
                            Catch ex As Exception
                                ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod().Name)
                            End Try
                        End If

                    Case TreeSelection.TreeSelectionTypeEnum.Server
                        ' For a server, its database tree nodes are found through NodesDatabases
                        ' by group and server name. The Database object is read from each node's
                        ' Tag.
                        For Each nodeDatabase As TreeNode In Me.NodesDatabases(item.GroupName, item.ServerName)
                            If (nodeDatabase.Tag.GetType() Is GetType(Database)) Then
                                Try
                                    For i As Integer = 0 To 3
                                        For Each rule As MaintenanceRuleAttach In DirectCast(nodeDatabase.Tag, Database).RuleAttachment(i)
                                            objReturn.AddAction("Remove maintenance rule from database '" & nodeDatabase.Text & "' ('" & item.ServerName & "') ['" & rule.RuleName & "'] ('" & rule.RuleCategory.ToString() & "')", AddressOf _
                                            rule.Detach, False)
                                        Next
                                    Next
                                Catch ex As Exception
                                    ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod().Name)
                                End Try
                            End If
                        Next

                    ' For a group, the default indexer returns the group's server nodes, and each
                    ' server node's child nodes are taken as its databases.
                    Case TreeSelection.TreeSelectionTypeEnum.Group
                        For Each nodeServer As TreeNode In Me(item.GroupName)
                            For Each nodeDatabase As TreeNode In nodeServer.Nodes
                                If (nodeDatabase.Tag.GetType() Is GetType(Database)) Then
                                    Try
                                        For i As Integer = 0 To 3
                                            For Each rule As MaintenanceRuleAttach In DirectCast(nodeDatabase.Tag, Database).RuleAttachment(i)
                                                ' Here the server name comes from the server node's
                                                ' text, since the item itself is a group.
                                                objReturn.AddAction("Remove maintenance rule from database '" & nodeDatabase.Text & "' ('" & nodeServer.Text & "') ['" & rule.RuleName & "'] ('" & rule.RuleCategory.ToString() & "')", AddressOf _
                                                rule.Detach, False)
                                            Next
                                        Next
                                    Catch ex As Exception
                                        ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod().Name)
                                    End Try
                                End If
                            Next
                        Next
                End Select
            Next

            ' An empty collection is returned when nothing is attached, for example when every
            ' selected database has no rules.
            Return objReturn
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod().Name)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Confirms and starts removing all maintenance rules from whatever
    ''' EnterpriseModule.GlobalTreeServer has selected. This tree may not be the control running the
    ''' handler.
    ''' </summary>
    Private Sub DetachMaintenanceSuite()
        Dim objSelection As TreeSelectionCollection = Nothing
        Try
            objSelection = EnterpriseModule.GlobalTreeServer.SelectedItems
            ' An empty selection throws, so neither the confirmation nor the form appears.
            If (objSelection.Count = 0) Then Throw New Exception("Invalid selection, please select at least one item for this operation")

            Dim msg As String = ""
            ' The prompt is chosen from the first item's kind only. A selection starting with a
            ' database uses the database wording even if servers follow.
            Select Case objSelection(0).SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Database
                    msg = "Are you sure you wish to remove all maintenance rules from selected databases?"
                Case TreeSelection.TreeSelectionTypeEnum.Server
                    msg = "Are you sure you wish to remove all maintenance rules from all databases in selected servers?"
                Case TreeSelection.TreeSelectionTypeEnum.Group
                    msg = "Are you sure you wish to remove all maintenance rules from all databases in selected groups?"
                Case Else
                    ' A first item that is not a database, server or group stops the operation.
                    Throw New Exception("Invalid selection, selected items are invalid for this operation")
            End Select

            Dim resp As DialogResult = CType(MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Nothing), System.Windows.Forms.DialogResult)
            ' Anything but Yes ends the method silently.
            If Not (resp = DialogResult.Yes) Then Return

            Dim strOperation As String = "Remove Maintenance Rules"
            Dim strActionDesc As String = "Remove all maintenance rules from databases"

            ' The icon is loaded from the report resources by name and cast to Bitmap.
            Dim img As Bitmap = CType(My.Resources.Resource_Reports.ResourceManager.GetObject("note_delete"), Bitmap)

            ' The action list is not built here. The prepare function is passed along with the
            ' selection, and each action is created only when that function is called.
            Dim frm As New DynamicActionForm(strOperation, strActionDesc, img, AddressOf Me.DetachMaintenanceSuitePrepare, objSelection)

            ' The form is modal over the parent form only while frmRuleAttach is the current MDI
            ' child. Otherwise it is modeless and focused. In both cases the
            ' TreeMaintenanceChanged event fires once the form has closed.
            AddHandler frm.FormClosed, AddressOf Me.MaintenanceActionFormClosed
            ' The close handler is attached before either show call, because ShowDialog blocks
            ' until the form has already closed.
            If Not (EnterpriseModule.GlobalMainPage.CurrentOpenMdi Is Nothing) Then
                ' The exact type of the current MDI child is compared, so only a frmRuleAttach
                ' window triggers the modal path.
                If (EnterpriseModule.GlobalMainPage.CurrentOpenMdi.GetType() Is GetType(frmRuleAttach)) Then
                    frm.ShowDialog(Me.ParentForm)
                Else
                    frm.Show()
                    frm.Focus()
                End If
            Else
                frm.Show()
                frm.Focus()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Raises TreeMaintenanceChanged each time a maintenance action form closes, whatever way it
    ''' was closed.
    ''' </summary>
    Private Sub MaintenanceActionFormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        Try
            ' Fire change on tree
            RaiseEvent TreeMaintenanceChanged()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Three menu entries share this one path, so they always behave the same. Errors from
    ''' DetachMaintenanceSuite are caught inside it, and this Catch is a second guard.
    ''' </summary>
    Private Sub DetachMaintenanceSuiteHandler(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRulesDetach.Click, ctxDbMaintDetach.Click, ctxServerGroupMaintenanceSettingsDetach.Click
        Try
            DetachMaintenanceSuite()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

#End Region

#End Region

End Class
