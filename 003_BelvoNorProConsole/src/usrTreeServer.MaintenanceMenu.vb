' Turns the tree's current selection into bulk maintenance and notification jobs. A combo choice
' or menu click checks the selection held by EnterpriseModule.GlobalTreeServer, asks the user to
' confirm, then opens a DynamicActionForm with a Prepare callback and its parameter. The callback
' expands groups and servers into (server, database) pairs or server names through
' SelectedDatabases and SelectedServers, and queues one action per detach, attach or removal. The
' maintenance path can instead send the expanded databases to a rules wizard. The shared
' m_bolLoadingRules flag is set while the three suite combos are reset, so their change handlers
' ignore the reset.
Imports BelvoNor.Engine.Pro

Partial Public Class usrTreeServer
    Inherits System.Windows.Forms.UserControl

#Region "Maintenance Menu"

    ''' <summary>
    ''' Entry point for all three suite combos: cmbObject is the combo that changed, and its
    ''' selected text is either the placeholder, the wizard choice, or a suite name that is looked
    ''' up later in MaintenanceSuites. Every exit path, including thrown validation errors, ends in
    ''' the Finally block that resets the combos.
    ''' </summary>
    Private Sub AttachMaintenanceSuite(ByRef cmbObject As ToolStripComboBox)

        Try

            ' Validation failures are thrown rather than returned, so the Catch logs them through
            ' ActivityLogger and the Finally still puts the combos back on their placeholder.
            If EnterpriseModule.GlobalTreeServer.SelectedItems.Count = 0 Then
                Throw New Exception("Invalid selection, please select at least one item for this operation")
             End If

            ' The placeholder is the combo's resting value, so choosing it must not start an
            ' operation.
            If cmbObject.SelectedItem = "-- MAINTENANCE SUITES --" Then
                Throw New Exception("Please select a maintenance suite to apply")
            End If

            'Special usage, pass object to new dimension in RulesTree
            If cmbObject.SelectedItem = "Let BelvoNor Decide..." Then


                ' The wizard path flattens every kind of selection into database-only entries, so
                ' the wizard receives databases whatever level was selected in the tree.
                Dim objSelection As TreeSelectionCollection

                objSelection = New TreeSelectionCollection
                'Create collection of databases then call the form directly
                For Each objItem As TreeSelection In EnterpriseModule.GlobalTreeServer.SelectedItems
                    Select Case objItem.SelectionType
                        Case TreeSelection.TreeSelectionTypeEnum.Database
                            ' GetType Is compares exact types, here and in the two loops below, so
                            ' an object of a type derived from Database is skipped;
                            ' SelectedDatabases uses TypeOf, which also accepts derived types.
                            If objItem.ItemObject.GetType Is GetType(Database) Then
                                objSelection.Add(TreeSelection.TreeSelectionTypeEnum.Database, objItem.GroupName, objItem.ServerName, objItem.DatabaseName, "", objItem.ItemObject)
                            End If
                        Case TreeSelection.TreeSelectionTypeEnum.Server
                            'Add all children
                            For Each objServerNode As TreeNode In NodesDatabases(objItem.GroupName, objItem.ServerName)
                                If objServerNode.Tag.GetType Is GetType(Database) Then
                                    objSelection.Add(TreeSelection.TreeSelectionTypeEnum.Database, objItem.GroupName, objItem.ServerName, objServerNode.Text, "", objServerNode.Tag)
                                End If
                            Next
                        Case TreeSelection.TreeSelectionTypeEnum.Group
                            'Add all children
                            For Each objGroup As TreeNode In Me.NodesServers(objItem.GroupName)
                                For Each objServerNode As TreeNode In NodesDatabases(objItem.GroupName, objGroup.Text)
                                    If objServerNode.Tag.GetType Is GetType(Database) Then
                                        objSelection.Add(TreeSelection.TreeSelectionTypeEnum.Database, objItem.GroupName, objGroup.Text, objServerNode.Text, "", objServerNode.Tag)
                                    End If
                                Next
                            Next

                    End Select
                Next

                Dim frmNewRule As New ezsmWizard(Me.ParentForm)
                frmNewRule.AttachDefaultRulesDialog(objSelection)
                ' Raised as soon as the wizard call returns, unlike the suite path, which relies
                ' on the FormClosed handler added below.
                RaiseEvent TreeMaintenanceChanged()

            Else

                'New logic, get selection from GlobalTreeServer
                Dim arrSelectedItems As TreeSelectionCollection
                ' The live selection collection is kept and handed unexpanded to the action form;
                ' SelectedDatabases expands it only when the prepare callback runs.
                arrSelectedItems = EnterpriseModule.GlobalTreeServer.SelectedItems

                Dim bolIncludeSystem As Boolean = True
                Dim bolIncludeUser As Boolean = True
                Dim strUserMessage As String = ""
                ' Only the first selected item decides the wording and the defaults, so a mixed
                ' selection is treated by its first entry's type. A database selection starts with
                ' system databases included, while server and group selections start with them
                ' excluded; the dialog's final choice later filters the expansion in
                ' AttachMaintenanceSuiteManualPrepare.
                Select Case arrSelectedItems(0).SelectionType
                    Case TreeSelection.TreeSelectionTypeEnum.Database
                        strUserMessage = "Are you sure you wish to apply '" & cmbObject.SelectedItem & "' maintenance suite to all selected databases?"
                        bolIncludeSystem = True
                        bolIncludeUser = True
                    Case TreeSelection.TreeSelectionTypeEnum.Server
                        strUserMessage = "Are you sure you wish to apply '" & cmbObject.SelectedItem & "' maintenance suite to all databases in selected servers?"
                        bolIncludeSystem = False
                        bolIncludeUser = True
                    Case TreeSelection.TreeSelectionTypeEnum.Group
                        strUserMessage = "Are you sure you wish to apply '" & cmbObject.SelectedItem & "' maintenance suite to all databases in selected groups?"
                        bolIncludeSystem = False
                        bolIncludeUser = True
                    Case Else
                        Throw New Exception("Invalid selection, selected items are invalid for this operation")
                End Select

                ' The Using block disposes the dialog after its IncludeSystemDatabases answer has
                ' been copied into the prepare structure; any result other than OK ends the method
                ' with nothing queued.
                Using dlgIncludeSystem As New ezmsNotifySystemDbChk(strUserMessage, "Apply Maintenance Suite", cmbObject.SelectedItem.ToString, bolIncludeSystem, bolIncludeUser)
                If dlgIncludeSystem.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                    ' This structure is the whole state the callback receives: the selection, the
                    ' suite name to look up, and whether system databases stay in.
                    Dim objAttachSuite As New AttachSuitePrepareStructure
                    objAttachSuite.SelectedItems = arrSelectedItems
                    objAttachSuite.RuleName = cmbObject.SelectedItem.ToString
                    objAttachSuite.IncludeSystemDatabases = dlgIncludeSystem.IncludeSystemDatabases

                    ' The form receives the callback and its parameter, not a finished action
                    ' list, so the list is built by AttachMaintenanceSuiteManualPrepare from the
                    ' structure.
                    Dim objAction As New DynamicActionForm("Apply Maintenance Suite", _
                                            "Apply '" & objAttachSuite.RuleName & "' maintenance suite to databases", _
                                            CType(My.Resources.Resource_Reports.ResourceManager.GetObject("note_pinned"), Bitmap), _
                                            AddressOf AttachMaintenanceSuiteManualPrepare, _
                                            objAttachSuite)

                    ' The action window is modal only when the current MDI child is the rule
                    ' attach window. In that case this call blocks until the action window closes.
                    ' In every other case the call returns at once. Either way the
                    ' TreeMaintenanceChanged event fires once the action window has closed.
                    AddHandler objAction.FormClosed, AddressOf Me.MaintenanceActionFormClosed
                    If EnterpriseModule.GlobalMainPage.CurrentOpenMdi Is Nothing Then
                        objAction.Show()
                        objAction.Focus()

                    Else
                        If EnterpriseModule.GlobalMainPage.CurrentOpenMdi.GetType Is GetType(BelvoNor.Pro.Console.frmRuleAttach) Then
                            objAction.ShowDialog(Me.ParentForm)
                        Else
                            objAction.Show()
                            objAction.Focus()
                        End If
                    End If
                End If
                End Using

            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally
            Try
                ' Setting m_bolLoadingRules first makes each combo's SelectedIndexChanged handler
                ' exit at once, so resetting the three combos to the placeholder does not call
                ' AttachMaintenanceSuite again. The flag is cleared afterwards so the next real
                ' choice is handled.
                m_bolLoadingRules = True
                cmbServerApplyMaintenanceSuiteDatabases.SelectedItem = "-- MAINTENANCE SUITES --"
                cmbDatabaseApplyMaintenanceSuiteDatabase.SelectedItem = "-- MAINTENANCE SUITES --"
                cmbServerGroupMaintenanceSettingsApply.SelectedItem = "-- MAINTENANCE SUITES --"
                m_bolLoadingRules = False

            Catch ex As Exception
                ' Errors during the reset are caught and logged here, so they do not escape the
                ' Finally block.
                EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Callback for the apply-suite action form. For each database the selection stands for
    ''' (system databases only when the dialog allowed them) it queues, per category the suite
    ''' holds, a detach of the database's current rules in that category, then an attach of each of
    ''' the suite's rules, so the suite replaces those categories. Any exception is logged and
    ''' Nothing is returned, as in the notification siblings.
    ''' </summary>
    Private Function AttachMaintenanceSuiteManualPrepare(ByVal objParam As Object) As DynamicActionMethodCollection
        Try
            ' The cast expects the structure built in AttachMaintenanceSuite; any other argument
            ' throws and lands in the Catch below.
            Dim objAttachSuite As AttachSuitePrepareStructure = CType(objParam, AttachSuitePrepareStructure)
            Dim objActions As New DynamicActionMethodCollection
            ' The suite is looked up once by its combo text in the central SqlManageServer's suite
            ' list, and its rules are reused for every database.
            Dim colSuiteRules As MaintenanceSuiteRuleCollection = Servers.SqlManageServer.SQLManage.MaintenanceSuites(objAttachSuite.RuleName).Rules
            ' SelectedDatabases does not remove duplicates, so a database reached twice, for
            ' example directly and through its server, gets its actions queued twice.
            For Each objPair As KeyValuePair(Of String, String) In SelectedDatabases(objAttachSuite.SelectedItems)
                Dim objDatabase As Database = Servers(objPair.Key).Databases(objPair.Value)
                ' System databases are skipped only when the confirmation dialog left them out.
                If Not objAttachSuite.IncludeSystemDatabases AndAlso objDatabase.Type = BelvoNor.Engine.Base.DatabaseBASE.DatabaseTypeEnum.SystemDatabase Then Continue For
                ' Tracks the categories that already have a detach action for this database, so
                ' each category gets exactly one detach, queued before its first attach. Example:
                ' a suite with rules A (category X), B (category Y) and C (category X), in that
                ' order, queues detach X, attach A, detach Y, attach B, attach C.
                Dim lstCategories As New List(Of MaintenanceRule.RuleCategoryEnum)
                For Each objSuiteRule As MaintenanceSuiteRule In colSuiteRules
                    ' The attach collection for the rule's category is fetched once per rule, and
                    ' the detach and attach delegates below are bound to that collection instance,
                    ' so they act on this database and category when run.
                    Dim colAttached As MaintenanceRuleAttachCollection = objDatabase.RuleAttachment(objSuiteRule.Category)
                    If Not lstCategories.Contains(objSuiteRule.Category) Then
                        lstCategories.Add(objSuiteRule.Category)
                        ' Only a delegate is queued; the database's current rules in this category
                        ' are untouched until the action form runs it.
                        objActions.AddAction("Detach current " & objSuiteRule.Category.ToString & " rules from database '" & objPair.Value & "' ('" & objPair.Key & "')", New DynamicActionMethod.ActionMethod(AddressOf colAttached.DetachCategoryRules), False)
                    End If
                    ' The suite rule's name is passed as the action's argument to Attach, so one
                    ' Attach method serves every rule of the suite.
                    objActions.AddAction("Attach " & objSuiteRule.Category.ToString & " rule '" & objSuiteRule.Name & "' to database '" & objPair.Value & "' ('" & objPair.Key & "')", New DynamicActionMethod.ActionMethod(AddressOf colAttached.Attach), False, objSuiteRule.Name)
                Next
            Next
            Return objActions
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The (server, database) pairs a selection stands for: a selected database itself, the
    ''' database nodes of a selected server, the database nodes of every server of a selected group.
    ''' </summary>
    Private Function SelectedDatabases(ByVal colSelection As TreeSelectionCollection) As List(Of KeyValuePair(Of String, String))
        Dim lstDatabases As New List(Of KeyValuePair(Of String, String))
        ' Entries are added in selection order with no de-duplication. A selected database is
        ' taken by its names alone, without the Tag type check the other branches apply to tree
        ' nodes.
        For Each objSelection As TreeSelection In colSelection
            Select Case objSelection.SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Database
                    lstDatabases.Add(New KeyValuePair(Of String, String)(objSelection.ServerName, objSelection.DatabaseName))
                Case TreeSelection.TreeSelectionTypeEnum.Server
                    ' Server expansion keeps only child nodes whose Tag is a Database, and uses
                    ' the node text as the database name.
                    For Each objDatabaseNode As TreeNode In NodesDatabases(objSelection.GroupName, objSelection.ServerName)
                        If TypeOf objDatabaseNode.Tag Is Database Then lstDatabases.Add(New KeyValuePair(Of String, String)(objSelection.ServerName, objDatabaseNode.Text))
                    Next
                Case TreeSelection.TreeSelectionTypeEnum.Group
                    ' Group expansion reads each server node's own child Nodes directly, and uses
                    ' the server node text as the server name.
                    For Each objServerNode As TreeNode In NodesServers(objSelection.GroupName)
                        For Each objDatabaseNode As TreeNode In objServerNode.Nodes
                            If TypeOf objDatabaseNode.Tag Is Database Then lstDatabases.Add(New KeyValuePair(Of String, String)(objServerNode.Text, objDatabaseNode.Text))
                        Next
                    Next
            End Select
        Next
        Return lstDatabases
    End Function

    ''' <summary>
    ''' The server names a selection stands for: a selected server, or every server of a selected
    ''' group. Database selections stand for none.
    ''' </summary>
    Private Function SelectedServers(ByVal colSelection As TreeSelectionCollection) As List(Of String)
        Dim lstServers As New List(Of String)
        ' Database selections add nothing, so a database-only selection gives an empty list and
        ' the server callback then queues no actions.
        For Each objSelection As TreeSelection In colSelection
            Select Case objSelection.SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Server
                    lstServers.Add(objSelection.ServerName)
                Case TreeSelection.TreeSelectionTypeEnum.Group
                    For Each objServerNode As TreeNode In NodesServers(objSelection.GroupName)
                        lstServers.Add(objServerNode.Text)
                    Next
            End Select
        Next
        Return lstServers
    End Function

    Private Sub cmbServerApplyMaintenanceSuiteDatabases_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbServerApplyMaintenanceSuiteDatabases.SelectedIndexChanged
        Try
            ' m_bolLoadingRules is set while code changes the combos itself, such as the reset in
            ' AttachMaintenanceSuite's Finally, so only user choices start an operation.
            If m_bolLoadingRules Then Exit Sub
            ' The combo itself is passed so AttachMaintenanceSuite can read the chosen entry and
            ' so it shares the same reset path.
            AttachMaintenanceSuite(cmbServerApplyMaintenanceSuiteDatabases)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub cmbDatabaseApplyMaintenanceSuiteDatabase_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDatabaseApplyMaintenanceSuiteDatabase.SelectedIndexChanged
        Try
            ' Same guard as the server combo handler, for the database combo.
            If m_bolLoadingRules Then Exit Sub
            AttachMaintenanceSuite(cmbDatabaseApplyMaintenanceSuiteDatabase)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub cmbServerGroupMaintenanceSettingsApply_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbServerGroupMaintenanceSettingsApply.SelectedIndexChanged
        Try
            ' Same guard, for the group combo.
            If m_bolLoadingRules Then Exit Sub
            AttachMaintenanceSuite(cmbServerGroupMaintenanceSettingsApply)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

#Region "Notifications Menu"

    ''' <summary>
    ''' Friend, so it can be called from elsewhere in the assembly as well as from the menu handler
    ''' below. It confirms with a Yes/No box and passes the selection to
    ''' RemoveDatabaseNotificationSettingsPrepare through the action form.
    ''' </summary>
    Friend Sub RemoveDatabaseNotificationSettings()

        Try

            Dim objSelection As TreeSelectionCollection = EnterpriseModule.GlobalTreeServer.SelectedItems
            If objSelection.Count = 0 Then
                Throw New Exception("Invalid selection, please select at least one item for this operation")
            End If

            Dim strUserMessage As String = ""
            ' As in AttachMaintenanceSuite, the first selected item alone chooses the wording; any
            ' other selection type aborts before the user is asked.
            Select Case objSelection(0).SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Database
                    strUserMessage = "Are you sure you wish to remove all notification settings from selected databases?"
                Case TreeSelection.TreeSelectionTypeEnum.Server
                    strUserMessage = "Are you sure you wish to remove all notification settings from all databases in selected servers?"
                Case TreeSelection.TreeSelectionTypeEnum.Group
                    strUserMessage = "Are you sure you wish to remove all notification settings from all databases in selected groups?"
                Case Else
                    Throw New Exception("Invalid selection, selected items are invalid for this operation")
            End Select

            ' Any answer other than Yes leaves the method with nothing queued and no event raised.
            Dim messageBoxVB As System.Windows.Forms.DialogResult = MsgBox(strUserMessage, MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If messageBoxVB = System.Windows.Forms.DialogResult.Yes Then

                ' The raw selection collection is the callback parameter;
                ' RemoveDatabaseNotificationSettingsPrepare expands it through SelectedDatabases.
                Dim objAction As New DynamicActionForm("Remove Database Notifications", _
                    "Remove all notification settings from databases", _
                    CType(My.Resources.Resource_Reports.ResourceManager.GetObject("note_delete"), Bitmap), _
                    AddressOf RemoveDatabaseNotificationSettingsPrepare, _
                    objSelection)

                ' The form is modal only when the notification settings window is the current MDI
                ' child; otherwise it is shown modeless and this method continues at once.
                If EnterpriseModule.GlobalMainPage.CurrentOpenMdi Is Nothing Then
                    objAction.Show()
                    objAction.Focus()

                Else
                    If EnterpriseModule.GlobalMainPage.CurrentOpenMdi.GetType Is GetType(ezmsNotificationSettings) Then
                        objAction.ShowDialog(Me.ParentForm)
                    Else
                        objAction.Show()
                        objAction.Focus()
                    End If
                End If

                ' Raised right after the form is shown, so in the modeless case listeners hear it
                ' while the action form is still open, and in the modal case it fires only after
                ' the form has closed.
                RaiseEvent TreeNotificationChanged()

            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' One handler serves the database, all-databases and group menu items, and each of them acts
    ''' on the tree selection rather than on the clicked item.
    ''' </summary>
    Private Sub RemoveDatabaseNotificationSettingsHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxDbNotificationsRemove.Click, _
        RemoveAllNotificationSettingsFromAllDatabasesToolStripMenuItem.Click, ctxServerGroupNotificationSettingsRemoveDatabasesSettings.Click

        Try
            RemoveDatabaseNotificationSettings()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Server-level twin of RemoveDatabaseNotificationSettings. It accepts only server and group
    ''' selections, so a database selection is reported as invalid before any prompt.
    ''' </summary>
    Friend Sub RemoveServerNotificationSettings()

        Try

            Dim objSelection As TreeSelectionCollection = EnterpriseModule.GlobalTreeServer.SelectedItems
            If objSelection.Count = 0 Then
                Throw New Exception("Invalid selection, please select at least one item for this operation")
            End If
            Dim strUserMessage As String = ""
            Select Case objSelection(0).SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Server
                    strUserMessage = "Are you sure you wish to remove all notification settings from all selected servers?"
                Case TreeSelection.TreeSelectionTypeEnum.Group
                    strUserMessage = "Are you sure you wish to remove all notification settings from all servers in selected groups?"
                Case Else
                    Throw New Exception("Invalid selection, selected items are invalid for this operation")
            End Select


            Dim messageBoxVB As System.Windows.Forms.DialogResult = MsgBox(strUserMessage, MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If messageBoxVB = System.Windows.Forms.DialogResult.Yes Then

                Dim objAction As New DynamicActionForm("Remove Server Notifications", _
                                                "Remove all notification settings from servers", _
                                                CType(My.Resources.Resource_Reports.ResourceManager.GetObject("note_delete"), Bitmap), _
                                                AddressOf RemoveServerNotificationSettingsPrepare, _
                                                objSelection)
                If EnterpriseModule.GlobalMainPage.CurrentOpenMdi Is Nothing Then
                    objAction.Show()
                    objAction.Focus()

                Else
                    If EnterpriseModule.GlobalMainPage.CurrentOpenMdi.GetType Is GetType(ezmsNotificationSettings) Then
                        objAction.ShowDialog(Me.ParentForm)
                    Else
                        objAction.Show()
                        objAction.Focus()
                    End If
                End If

                ' Same timing as in RemoveDatabaseNotificationSettings: in the modeless case it
                ' fires while the action form is still open.
                RaiseEvent TreeNotificationChanged()

            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Shared by the server menu item and the group context menu item.
    ''' </summary>
    Private Sub RemoveServerNotificationSettingsHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoveAllNotificationSettingsFromServerToolStripMenuItem.Click, ctxServerGroupNotificationSettingsRemoveServerSettings.Click
        Try
            RemoveServerNotificationSettings()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Callback for the remove-database-notifications action form: for each database the
    ''' selection stands for, one action per alert setting it has and one per notification suite it
    ''' is attached to, so nothing re-applies the removed settings.
    ''' </summary>
    Private Function RemoveDatabaseNotificationSettingsPrepare(ByVal objParam As Object) As DynamicActionMethodCollection
        Try
            Dim objActions As New DynamicActionMethodCollection
            ' For each (server, database) pair, the database's own alert settings on its server
            ' are queued for removal first, then its attachments to database notification suites
            ' held by the central SqlManageServer.
            For Each objPair As KeyValuePair(Of String, String) In SelectedDatabases(CType(objParam, TreeSelectionCollection))
                ' The categories come from that server's AlertCfgManager, cast to
                ' SortedDictionary, so alerts are queued in key order within each category. Each
                ' action is a delegate bound to that AlertCfg's Remove.
                For Each objCategory As AlertCfgCategory In CType(Servers(objPair.Key).SQLManage.AlertCfgManager.DatabasesAlertsCategories(objPair.Value), SortedDictionary(Of String, AlertCfgCategory)).Values
                    For Each objAlert As AlertCfg In CType(objCategory.Alerts, SortedDictionary(Of String, AlertCfg)).Values
                        objActions.AddAction("Remove notification '" & objAlert.Name & "' from database '" & objPair.Value & "' ('" & objPair.Key & "')", AddressOf objAlert.Remove, False)
                    Next
                Next
                ' Only suites that apply to databases are scanned. A suite gets a detach action
                ' only if it lists both this server and this database; the dictionary keys for the
                ' lookups are built by AttachedServerKey and AttachedDatabaseKey.
                For Each objAlertCfgRule As AlertCfgRule In Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(CustomAlertDefinition.AlertAppliesToEnum.DATABASE).Values
                    If objAlertCfgRule.AttachedServers.ContainsKey(objPair.Key) AndAlso objAlertCfgRule.AttachedServers.Item(objAlertCfgRule.AttachedServerKey(objPair.Key)).AttachedDatabases.ContainsKey(objPair.Value) Then
                        ' The delegate is bound to this attached-database entry, so Detach removes
                        ' exactly this database from this suite.
                        Dim objAttachedDatabase As AlertRuleAttachedDatabase = objAlertCfgRule.AttachedServers.Item(objAlertCfgRule.AttachedServerKey(objPair.Key)).AttachedDatabases.Item(objAlertCfgRule.AttachedDatabaseKey(objAlertCfgRule.AttachedServerKey(objPair.Key), objPair.Value))
                        objActions.AddAction("Detach database '" & objPair.Value & "' ('" & objPair.Key & "') from notification suite '" & objAlertCfgRule.Name & "'", AddressOf objAttachedDatabase.Detach, False)
                    End If
                Next
            Next
            Return objActions
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Server counterpart of RemoveDatabaseNotificationSettingsPrepare, for the servers a server or
    ''' group selection stands for.
    ''' </summary>
    Private Function RemoveServerNotificationSettingsPrepare(ByVal objParam As Object) As DynamicActionMethodCollection
        Try
            Dim objActions As New DynamicActionMethodCollection
            ' For a database-only selection SelectedServers is empty, so this returns an empty
            ' action list, not Nothing.
            For Each strServerName As String In SelectedServers(CType(objParam, TreeSelectionCollection))
                ' Server alert categories are not keyed by database, so the server's whole
                ' ServerAlertsCategories set is walked.
                For Each objCategory As AlertCfgCategory In CType(Servers(strServerName).SQLManage.AlertCfgManager.ServerAlertsCategories, SortedDictionary(Of String, AlertCfgCategory)).Values
                    For Each objAlert As AlertCfg In CType(objCategory.Alerts, SortedDictionary(Of String, AlertCfg)).Values
                        objActions.AddAction("Remove notification '" & objAlert.Name & "' from server '" & strServerName & "'", AddressOf objAlert.Remove, False)
                    Next
                Next
                ' Server notification suites are matched by the plain server name, both for the
                ' check and for the lookup.
                For Each objAlertCfgRule As AlertCfgRule In Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(CustomAlertDefinition.AlertAppliesToEnum.SERVER).Values
                    If objAlertCfgRule.AttachedServers.ContainsKey(strServerName) Then
                        Dim objAttachedServer As AlertRuleAttachedServer = objAlertCfgRule.AttachedServers.Item(strServerName)
                        objActions.AddAction("Detach server '" & strServerName & "' from notification suite '" & objAlertCfgRule.Name & "'", AddressOf objAttachedServer.Detach, False)
                    End If
                Next
            Next
            Return objActions
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Entry point for callers that hold only an Object: it unpacks an
    ''' ApplyNotificationSuiteStructure and forwards every field unchanged to the eight-argument
    ''' overload. There is no Try here, so an argument of another type raises InvalidCastException
    ''' to the caller.
    ''' </summary>
    Public Sub ApplyNotificationSuite(ByVal objParam As Object)

        ApplyNotificationSuite(CType(objParam, ApplyNotificationSuiteStructure).RuleName, CType(objParam, ApplyNotificationSuiteStructure).AppliesTo, _
                               CType(objParam, ApplyNotificationSuiteStructure).ServerName, CType(objParam, ApplyNotificationSuiteStructure).DatabaseName, _
                               CType(objParam, ApplyNotificationSuiteStructure).NotificationEmail, CType(objParam, ApplyNotificationSuiteStructure).NotificationEmailGroup, _
                               CType(objParam, ApplyNotificationSuiteStructure).NotificationEventLog, CType(objParam, ApplyNotificationSuiteStructure).NotificationSnmp)

    End Sub
    
#End Region


End Class
