' Attaches servers or databases to a named alert rule, or resets them to the default alert set,
' and turns a tree selection into a queue of such per-database operations.
' ApplyDatabaseNotificationSuitePrepare walks the selected tree items and filters databases by the
' user and system flags. For each database that passes, it adds an action to a
' DynamicActionMethodCollection, pointing at ApplyNotificationSuite with an
' ApplyNotificationSuiteStructure that carries the rule name and notification settings.
' ApplyNotificationSuite does the work for one target: it clears the target's existing alert
' configuration, then writes either the default-flagged alert definitions or the alerts stored in
' the rule. Rules and default definitions are read through Servers.SqlManageServer, while alerts
' are cleared and written on Servers(strServerName), the target server.
Imports BelvoNor.Engine.Pro.CustomAlertDefinition
Imports BelvoNor.Pro.Console.Documents
Imports BelvoNor.Engine.Pro
Imports System.Windows.Forms
Imports BelvoNor.Engine.Pro.ConnectionParameters
Imports System.ComponentModel
Imports System.Drawing
Imports BelvoNor.Engine.Base.MSSQLServerBase
Imports System.Collections.Generic
Imports BelvoNor.Engine.Base

Partial Public Class usrTreeServer
    Inherits UserControl

#Region "ApplyNotificationSuite"


    ''' <summary>
    ''' strRuleName selects one of three paths: the literal "BelvoNor Defaults..." rebuilds alerts
    ''' from definitions, the name of an existing rule for enuAppliesTo attaches the target and
    ''' copies that rule's alerts, and any other name throws. strDatabaseName is used only on the
    ''' Database paths, and the four notification arguments are used only on the defaults path,
    ''' since rule alerts carry their own. An enuAppliesTo that is neither Server nor Database
    ''' matches no Case and does nothing.
    ''' </summary>
    Private Sub ApplyNotificationSuite(ByVal strRuleName As String, ByVal enuAppliesTo As AlertAppliesToEnum, ByVal strServerName As String, ByVal strDatabaseName As String, ByVal bolNotificationEmail As Boolean, ByVal strNotificationEmailGroup As String, ByVal bolNotificationEventLog As Boolean, ByVal bolNotificationSnmp As Boolean)
        If strRuleName = "BelvoNor Defaults..." Then
            Select Case enuAppliesTo
                Case AlertAppliesToEnum.Server
                    'Reset all alerts for the server to set of 'default values'
                    Try
                        ' Alerts are first copied into lstAlerts and removed in a second loop, so
                        ' Remove is not called while the category and alert dictionaries are being
                        ' enumerated. Any failure here is swallowed and the defaults below are
                        ' still written.
                        Dim lstAlerts As New List(Of AlertCfg)
                        For Each objCategory As AlertCfgCategory In CType(Servers(strServerName).SQLManage.AlertCfgManager.ServerAlertsCategories, SortedDictionary(Of String, AlertCfgCategory)).Values
                            For Each objAlert As AlertCfg In CType(objCategory.Alerts, SortedDictionary(Of String, AlertCfg)).Values
                                lstAlerts.Add(objAlert)
                            Next
                        Next
                        For Each objAlert As AlertCfg In lstAlerts
                            objAlert.Remove()
                        Next
                    Catch ex As Exception
                    End Try

                    'Reset alerts
                    For Each objCategory As CustomAlertDefinitionCategory In CType(Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(AlertAppliesToEnum.Server), SortedDictionary(Of String, CustomAlertDefinitionCategory)).Values
                        For Each objAlert As CustomAlertDefinition In CType(objCategory.Alerts, SortedDictionary(Of String, CustomAlertDefinition)).Values
                            ' Only definitions flagged UseForDefault are written.
                            If objAlert.UseForDefault Then
                                ' Each one gets the empty string as second argument, its own
                                ' default severity and time-based interval, the caller's
                                ' notification settings, and parameter defaults 1 through 9
                                ' resolved with the target server name.
                                Servers(strServerName).SQLManage.AlertCfgManager.SetAlertServer(objAlert.Category, "", objAlert.Name, objAlert.DefaultSeverity, bolNotificationEmail, strNotificationEmailGroup, bolNotificationEventLog, bolNotificationSnmp, objAlert.MonitorTimeBasedDefaultInterval, objAlert.Params.GetParamDefaultValue(1, strServerName), objAlert.Params.GetParamDefaultValue(2, strServerName), objAlert.Params.GetParamDefaultValue(3, strServerName), objAlert.Params.GetParamDefaultValue(4, strServerName), objAlert.Params.GetParamDefaultValue(5, strServerName), objAlert.Params.GetParamDefaultValue(6, strServerName), objAlert.Params.GetParamDefaultValue(7, strServerName), objAlert.Params.GetParamDefaultValue(8, strServerName), objAlert.Params.GetParamDefaultValue(9, strServerName))
                            End If
                        Next
                    Next

                    ' After the defaults are written, the server is detached from every
                    ' server-level rule that lists it. Attachments are gathered first and detached
                    ' in a second loop, so Detach does not run during the enumeration of
                    ' AlertRules. Unlike the alert removal above, failures here reach the caller.
                    Try
                        'Get the list of attached servers for the custom rule
                        Dim lstAttachedServers As New List(Of AlertRuleAttachedServer)
                        For Each objAlertCfgRule As AlertCfgRule In Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(AlertAppliesToEnum.Server).Values
                            ' Membership is tested with the plain server name, while the entry
                            ' itself is read with the key returned by
                            ' AttachedServerKey(strServerName).
                            If objAlertCfgRule.AttachedServers.ContainsKey(strServerName) Then lstAttachedServers.Add(objAlertCfgRule.AttachedServers.Item(objAlertCfgRule.AttachedServerKey(strServerName)))
                        Next

                        'Dettach the servers from the custom rule
                        For Each objAttachedServer As AlertRuleAttachedServer In lstAttachedServers
                            objAttachedServer.Detach()
                        Next
                    Catch ex As Exception
                        Throw
                    End Try
                ' Mirrors the server case but scoped to strDatabaseName: only alerts under that
                ' database's categories are removed, defaults are written with SetAlertDatabase,
                ' and parameter defaults are resolved with both server and database name.
                Case AlertAppliesToEnum.Database
                    'Reset all alerts for the database to set of 'default values'
                    Try
                        Dim lstAlerts As New List(Of AlertCfg)
                        For Each objCategory As AlertCfgCategory In CType(Servers(strServerName).SQLManage.AlertCfgManager.DatabasesAlertsCategories(strDatabaseName), SortedDictionary(Of String, AlertCfgCategory)).Values
                            For Each objAlert As AlertCfg In CType(objCategory.Alerts, SortedDictionary(Of String, AlertCfg)).Values
                                lstAlerts.Add(objAlert)
                            Next
                        Next
                        For Each objAlert As AlertCfg In lstAlerts
                            objAlert.Remove()
                        Next
                    Catch ex As Exception
                    End Try

                    'Reset alerts
                    For Each objCategory As CustomAlertDefinitionCategory In CType(Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(AlertAppliesToEnum.Database), SortedDictionary(Of String, CustomAlertDefinitionCategory)).Values
                        For Each objAlert As CustomAlertDefinition In CType(objCategory.Alerts, SortedDictionary(Of String, CustomAlertDefinition)).Values
                            If objAlert.UseForDefault Then
                                ' The arguments match the server call, with strDatabaseName placed
                                ' first.
                                Servers(strServerName).SQLManage.AlertCfgManager.SetAlertDatabase(strDatabaseName, objAlert.Category, "", objAlert.Name, objAlert.DefaultSeverity, bolNotificationEmail, strNotificationEmailGroup, bolNotificationEventLog, bolNotificationSnmp, objAlert.MonitorTimeBasedDefaultInterval, objAlert.Params.GetParamDefaultValue(1, strServerName, strDatabaseName), objAlert.Params.GetParamDefaultValue(2, strServerName, strDatabaseName), objAlert.Params.GetParamDefaultValue(3, strServerName, strDatabaseName), objAlert.Params.GetParamDefaultValue(4, strServerName, strDatabaseName), objAlert.Params.GetParamDefaultValue(5, strServerName, strDatabaseName), objAlert.Params.GetParamDefaultValue(6, strServerName, strDatabaseName), objAlert.Params.GetParamDefaultValue(7, strServerName, strDatabaseName), objAlert.Params.GetParamDefaultValue(8, strServerName, strDatabaseName), objAlert.Params.GetParamDefaultValue(9, strServerName, strDatabaseName))
                            End If
                        Next
                    Next

                    ' Detaches the database from every database-level rule whose attached server
                    ' entry for this server lists strDatabaseName; failures propagate.
                    Try
                        'Get the list of attached databases for the custom rule
                        Dim lstAttachedDatabases As New List(Of AlertRuleAttachedDatabase)
                        For Each objAlertCfgRule As AlertCfgRule In Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(AlertAppliesToEnum.Database).Values
                            ' AndAlso makes the AttachedDatabases lookup run only when the server
                            ' is attached to the rule. The database entry is read with
                            ' AttachedDatabaseKey, built from the server's key and the database
                            ' name.
                            If objAlertCfgRule.AttachedServers.ContainsKey(strServerName) AndAlso objAlertCfgRule.AttachedServers.Item(objAlertCfgRule.AttachedServerKey(strServerName)).AttachedDatabases.ContainsKey(strDatabaseName) Then lstAttachedDatabases.Add(objAlertCfgRule.AttachedServers.Item(objAlertCfgRule.AttachedServerKey(strServerName)).AttachedDatabases.Item(objAlertCfgRule.AttachedDatabaseKey(objAlertCfgRule.AttachedServerKey(strServerName), strDatabaseName)))
                        Next

                        'Dettach the databases from the custom rule
                        For Each objAttachedDatabase As AlertRuleAttachedDatabase In lstAttachedDatabases
                            objAttachedDatabase.Detach()
                        Next
                    Catch ex As Exception
                        Throw
                    End Try
            End Select
        ElseIf Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(enuAppliesTo).ContainsKey(strRuleName) = True Then
            ' The rule list is cast to Dictionary(Of String, AlertCfgRule) to index it by name;
            ' the ContainsKey test just above means Item finds strRuleName.
            Dim objAlertRule As AlertCfgRule = CType(Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(enuAppliesTo), Dictionary(Of String, AlertCfgRule)).Item(strRuleName)

            Select Case enuAppliesTo
                Case AlertAppliesToEnum.Server
                    ' The server is attached before its alerts are replaced. If AttachServer
                    ' throws, the existing alerts are left as they were, because removal has not
                    ' started yet.
                    objAlertRule.AttachServer(New AlertCfgRule.AttachParams(strServerName))

                    'Reset all alerts for the server to set of 'default values'
                    Try
                        ' Same collect-then-remove clearing as the defaults path, with failures
                        ' likewise swallowed.
                        Dim lstAlerts As New List(Of AlertCfg)
                        For Each objCategory As AlertCfgCategory In CType(Servers(strServerName).SQLManage.AlertCfgManager.ServerAlertsCategories, SortedDictionary(Of String, AlertCfgCategory)).Values
                            For Each objAlert As AlertCfg In CType(objCategory.Alerts, SortedDictionary(Of String, AlertCfg)).Values
                                lstAlerts.Add(objAlert)
                            Next
                        Next
                        For Each objAlert As AlertCfg In lstAlerts
                            objAlert.Remove()
                        Next
                    Catch ex As Exception
                    End Try

                    'Reapply alerts stored in the rule
                    For Each objCategory As AlertCfgCategory In CType(objAlertRule.Categories, SortedDictionary(Of String, AlertCfgCategory)).Values
                        ' Rules keep their alerts in the same category/alert dictionary shape as a
                        ' server's own configuration.
                        For Each objAlert As AlertCfg In CType(objCategory.Alerts, SortedDictionary(Of String, AlertCfg)).Values
                            ' Each stored AlertCfg is passed whole to SetAlertServer, so severity,
                            ' notification and parameter values come from the rule rather than
                            ' from this method's notification arguments.
                            Servers(strServerName).SQLManage.AlertCfgManager.SetAlertServer(objAlert)
                        Next
                    Next
                Case AlertAppliesToEnum.Database
                    ' As in the server case, attaching happens before any alert is removed.
                    objAlertRule.AttachDatabase(New AlertCfgRule.AttachParams(strServerName, strDatabaseName))

                    'Reset all alerts for the database to set of 'default values'
                    Try
                        Dim lstAlerts As New List(Of AlertCfg)
                        For Each objCategory As AlertCfgCategory In CType(Servers(strServerName).SQLManage.AlertCfgManager.DatabasesAlertsCategories(strDatabaseName), SortedDictionary(Of String, AlertCfgCategory)).Values
                            For Each objAlert As AlertCfg In CType(objCategory.Alerts, SortedDictionary(Of String, AlertCfg)).Values
                                lstAlerts.Add(objAlert)
                            Next
                        Next
                        For Each objAlert As AlertCfg In lstAlerts
                            objAlert.Remove()
                        Next
                    Catch ex As Exception
                    End Try

                    'Reapply alerts stored in the rule
                    For Each objCategory As AlertCfgCategory In CType(objAlertRule.Categories, SortedDictionary(Of String, AlertCfgCategory)).Values
                        For Each objAlert As AlertCfg In CType(objCategory.Alerts, SortedDictionary(Of String, AlertCfg)).Values
                            ' The rule's alerts are written onto this one database of the target
                            ' server.
                            Servers(strServerName).SQLManage.AlertCfgManager.SetAlertDatabase(strDatabaseName, objAlert)
                        Next
                    Next
            End Select
        Else

            ' Reached when the name is neither the defaults entry nor a rule in
            ' AlertRules(enuAppliesTo). For example, a name that exists only as a server rule
            ' fails here when enuAppliesTo is Database.
            Throw New Exception("Unable to load values for notification rule '" & strRuleName & "'")
        End If


    End Sub

#End Region

#Region "Apply Database Notification Suite"


#Region "AttachSuitePrepare"

    ''' <summary>
    ''' objParam must be an AttachSuitePrepareStructure, and the result is a collection of actions
    ''' not yet run, one per database that passes the user and system filters. Any exception,
    ''' including a failed cast, is logged and Nothing is returned instead of a partial collection,
    ''' so callers must check for Nothing.
    ''' </summary>
    Private Function ApplyDatabaseNotificationSuitePrepare(ByVal objParam As Object) As DynamicActionMethodCollection
        Try
            Dim objAttachSuitePrepareParams As AttachSuitePrepareStructure = CType(objParam, AttachSuitePrepareStructure)
            Dim objDynamicActionMethodCollection As New DynamicActionMethodCollection

            'Loop through all of the selected items and add them to the method collection

            For Each objSelection As TreeSelection In objAttachSuitePrepareParams.SelectedItems
                ' A structure is made per selection with AppliesTo fixed to Database and the rule
                ' and notification settings copied unchanged; only ServerName and DatabaseName are
                ' filled in per database below.
                Dim objApplyNotificationSuiteStructure As New ApplyNotificationSuiteStructure
                objApplyNotificationSuiteStructure.AppliesTo = AlertAppliesToEnum.Database
                objApplyNotificationSuiteStructure.RuleName = objAttachSuitePrepareParams.RuleName
                objApplyNotificationSuiteStructure.NotificationEmail = objAttachSuitePrepareParams.NotificationEmail
                objApplyNotificationSuiteStructure.NotificationEmailGroup = objAttachSuitePrepareParams.NotificationEmailGroup
                objApplyNotificationSuiteStructure.NotificationEventLog = objAttachSuitePrepareParams.NotificationEventLog
                objApplyNotificationSuiteStructure.NotificationSnmp = objAttachSuitePrepareParams.NotificationSnmp

                Select Case objSelection.SelectionType
                    Case TreeSelection.TreeSelectionTypeEnum.Database
                        ' With the next line, this keeps a database only if its type is allowed.
                        ' With IncludeUserDatabases False, only databases found in
                        ' Servers(...).Databases and typed SystemDatabase pass; with
                        ' IncludeSystemDatabases False, only found non-system databases pass. E.g.
                        ' flags True/False keep a known user database and skip a system one,
                        ' False/False skip everything, and a name missing from Databases passes
                        ' only when both flags are True.
                        If objAttachSuitePrepareParams.IncludeUserDatabases = False AndAlso Not (Servers(objSelection.ServerName).Databases.ContainsKey(objSelection.DatabaseName) AndAlso CType(Servers(objSelection.ServerName).Databases.Item(objSelection.DatabaseName), DatabaseBASE).Type = DatabaseBASE.DatabaseTypeEnum.SystemDatabase) Then Continue For
                        If objAttachSuitePrepareParams.IncludeSystemDatabases = False AndAlso Not (Servers(objSelection.ServerName).Databases.ContainsKey(objSelection.DatabaseName) AndAlso CType(Servers(objSelection.ServerName).Databases.Item(objSelection.DatabaseName), DatabaseBASE).Type <> DatabaseBASE.DatabaseTypeEnum.SystemDatabase) Then Continue For
                        objApplyNotificationSuiteStructure.ServerName = objSelection.ServerName
                        objApplyNotificationSuiteStructure.DatabaseName = objSelection.DatabaseName
                        ' The action text names the database, server and rule. The action wraps
                        ' ApplyNotificationSuite in an ActionMethod delegate and carries the
                        ' structure as its data.
                        objDynamicActionMethodCollection.AddAction("Attach database '" & objSelection.DatabaseName & "' ('" & objSelection.ServerName & "') to notification suite '" & objAttachSuitePrepareParams.RuleName & "'", New DynamicActionMethod.ActionMethod(AddressOf ApplyNotificationSuite), False, objApplyNotificationSuiteStructure)
                    Case TreeSelection.TreeSelectionTypeEnum.Server
                        ' A server selection expands to the database nodes under that server in
                        ' its group, taking each node's Text as the database name. The same two
                        ' filters apply.
                        For Each objNode As TreeNode In NodesDatabases(objSelection.GroupName, objSelection.ServerName)
                            If objAttachSuitePrepareParams.IncludeUserDatabases = False AndAlso Not (Servers(objSelection.ServerName).Databases.ContainsKey(objNode.Text) AndAlso Servers(objSelection.ServerName).Databases.Item(objNode.Text).Type = DatabaseBASE.DatabaseTypeEnum.SystemDatabase) Then Continue For
                            If objAttachSuitePrepareParams.IncludeSystemDatabases = False AndAlso Not (Servers(objSelection.ServerName).Databases.ContainsKey(objNode.Text) AndAlso Servers(objSelection.ServerName).Databases.Item(objNode.Text).Type <> DatabaseBASE.DatabaseTypeEnum.SystemDatabase) Then Continue For
                            objApplyNotificationSuiteStructure.ServerName = objSelection.ServerName
                            objApplyNotificationSuiteStructure.DatabaseName = objNode.Text
                            objDynamicActionMethodCollection.AddAction("Attach database '" & objNode.Text & "' ('" & objSelection.ServerName & "') to notification suite '" & objAttachSuitePrepareParams.RuleName & "'", New DynamicActionMethod.ActionMethod(AddressOf ApplyNotificationSuite), False, objApplyNotificationSuiteStructure)
                        Next
                    Case TreeSelection.TreeSelectionTypeEnum.Group
                        ' A group selection expands to every server node in the group and each of
                        ' its child nodes, with the server and database names both taken from node
                        ' Text values.
                        For Each objServerNode As TreeNode In Me.NodesServers(objSelection.GroupName)
                            For Each objDatabaseNode As TreeNode In objServerNode.Nodes
                                ' The filters look up Servers by the server node's Text, so that
                                ' text must match a key in Servers.
                                If objAttachSuitePrepareParams.IncludeUserDatabases = False AndAlso Not (Servers(objServerNode.Text).Databases.ContainsKey(objDatabaseNode.Text) AndAlso Servers(objServerNode.Text).Databases.Item(objDatabaseNode.Text).Type = DatabaseBASE.DatabaseTypeEnum.SystemDatabase) Then Continue For
                                If objAttachSuitePrepareParams.IncludeSystemDatabases = False AndAlso Not (Servers(objServerNode.Text).Databases.ContainsKey(objDatabaseNode.Text) AndAlso Servers(objServerNode.Text).Databases.Item(objDatabaseNode.Text).Type <> DatabaseBASE.DatabaseTypeEnum.SystemDatabase) Then Continue For
                                objApplyNotificationSuiteStructure.ServerName = objServerNode.Text
                                objApplyNotificationSuiteStructure.DatabaseName = objDatabaseNode.Text
                                objDynamicActionMethodCollection.AddAction("Attach database '" & objDatabaseNode.Text & "' ('" & objServerNode.Text & "') to notification suite '" & objAttachSuitePrepareParams.RuleName & "'", New DynamicActionMethod.ActionMethod(AddressOf ApplyNotificationSuite), False, objApplyNotificationSuiteStructure)
                            Next
                        Next
                End Select
            Next

            ' The collection is empty when no selection yields a database that passes the filters.
            Return objDynamicActionMethodCollection
        Catch ex As Exception
            ' The exception is logged with this control's type name and the current method name
            ' before Nothing is returned.
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
            Return Nothing
        End Try

    End Function

#End Region

#End Region

End Class
