' Fills the server tree control's summary panel and handles its server and group commands. The
' panel adds up servers, databases and database size for the selected groups and writes them as
' formatted lines into txtSummary. Most command handlers check SelectedItems and SelectionType
' first and throw an exception carrying the user's message when the selection does not fit. They
' then look the server up in EnterpriseModule.Servers by name, check privileges, and open a dialog
' or form. Commands over many servers put one action per server into a
' DynamicActionMethodCollection and run it modally in a DynamicActionForm, then reload the tree or
' raise an event. Each event handler ends in a catch that passes the exception to ActivityLogger.
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Console.TreeSelection
Imports BelvoNor.Engine.Base

Partial Public Class usrTreeServer
    Inherits System.Windows.Forms.UserControl

#Region " ServerGroup Functions For Summary Panel "
    ''' <summary>
    ''' Builds the summary from whole groups: every selected item is read only through its
    ''' GroupName, and each server node under that group is looked up in EnterpriseModule.Servers by
    ''' its node text.
    ''' </summary>
    Private Sub LoadServerGroupValues(ByVal colSelectedItems As TreeSelectionCollection)
        Try
            ' The running totals are shared by both branches below; the multiple-selection branch
            ' adds across all selected groups before anything is written.
            Dim serversCount As Integer = 0
            Dim databaseCount As Integer = 0
            Dim totalSize As Int64 = 0

            ' Zero items shows the placeholder text, one item shows that group's name as the
            ' heading, and two or more share a single "MULTIPLE SELECTION" heading with combined
            ' totals.
            Select Case colSelectedItems.Count
                Case 0
                    PanelNoSelection()
                Case 1
                    ' Each label and value is written by first setting SelectionFont and
                    ' SelectionColor at the caret and then inserting text, so the style set just
                    ' before an insert applies only to that text.
                    txtSummary.Clear()
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = System.Drawing.Color.Black
                    txtSummary.SelectedText = "GROUP: "
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = System.Drawing.Color.DarkGreen
                    ' After a text insert the selection collapses to the caret, so SelectedText
                    ' reads back as empty here and &= simply inserts the group name in the green
                    ' style set above.
                    txtSummary.SelectedText &= colSelectedItems(0).GroupName
                    txtSummary.SelectedText &= vbNewLine

                    ' Each server is wrapped in its own Try so one bad server leaves the others
                    ' counted.
                    For Each servnode As TreeNode In NodesServers(colSelectedItems(0).GroupName)
                        Try
                            ' The server is counted before its lookups run, so a failing server
                            ' still adds to the count. For example, if 3 nodes are found and the
                            ' second throws on its lookup, the panel shows 3 servers but only the
                            ' databases and size of the first and third.
                            serversCount += 1
                            databaseCount += EnterpriseModule.Servers(servnode.Text).Databases.Count
                            totalSize += EnterpriseModule.Servers(servnode.Text).TotalDatabaseSize("")
                        Catch ex As Exception
                        End Try
                    Next

                    ' The three lines below share one layout: a black regular-style label followed
                    ' by a dark green value and a new line.
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = System.Drawing.Color.Black
                    txtSummary.SelectedText &= "Servers in group: "
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = System.Drawing.Color.DarkGreen
                    txtSummary.SelectedText &= serversCount.ToString
                    txtSummary.SelectedText &= vbNewLine
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = System.Drawing.Color.Black
                    txtSummary.SelectedText &= "Total servers size: "
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = System.Drawing.Color.DarkGreen
                    ' FormatBytes turns the summed Int64 byte total into readable text for the
                    ' panel.
                    txtSummary.SelectedText &= EnterpriseModule.FormatBytes(totalSize, True)
                    txtSummary.SelectedText &= vbNewLine
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = System.Drawing.Color.Black
                    txtSummary.SelectedText &= "Total databases count: "
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = System.Drawing.Color.DarkGreen
                    txtSummary.SelectedText &= databaseCount.ToString
                    txtSummary.SelectedText &= vbNewLine
                Case Else


                    ' Same layout as the single-group branch; only the heading and the loop over
                    ' all selected groups differ.
                    txtSummary.Clear()
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = System.Drawing.Color.Black
                    txtSummary.SelectedText = "GROUP: "
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = System.Drawing.Color.DarkGreen
                    txtSummary.SelectedText &= "MULTIPLE SELECTION"
                    txtSummary.SelectedText &= vbNewLine

                    ' Groups are summed one after another into the same totals, so "Servers in
                    ' group" here is the total over every selected group.
                    For Each gro As TreeSelection In colSelectedItems
                        For Each servnode As TreeNode In NodesServers(gro.GroupName)
                            Try
                                serversCount += 1
                                databaseCount += EnterpriseModule.Servers(servnode.Text).Databases.Count
                                totalSize += EnterpriseModule.Servers(servnode.Text).TotalDatabaseSize("")
                            Catch ex As Exception
                            End Try
                        Next
                    Next

                    txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = System.Drawing.Color.Black
                    txtSummary.SelectedText &= "Servers in group: "
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = System.Drawing.Color.DarkGreen
                    txtSummary.SelectedText &= serversCount.ToString
                    txtSummary.SelectedText &= vbNewLine
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = System.Drawing.Color.Black
                    txtSummary.SelectedText &= "Total servers size: "
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = System.Drawing.Color.DarkGreen
                    txtSummary.SelectedText &= EnterpriseModule.FormatBytes(totalSize, True)
                    txtSummary.SelectedText &= vbNewLine
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = System.Drawing.Color.Black
                    txtSummary.SelectedText &= "Total databases count: "
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = System.Drawing.Color.DarkGreen
                    txtSummary.SelectedText &= databaseCount.ToString
                    txtSummary.SelectedText &= vbNewLine
            End Select
        Catch ex As Exception
            ' Any failure while writing replaces whatever part of the summary was already written
            ' with the error message.
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
            txtSummary.Text = "Failed to load values (" & ex.Message & ")"
        End Try
    End Sub

#End Region

#Region " PanelNoSelection "

    ''' <summary>
    ''' Placeholder shown when the selection is empty; the grey bold style applies only to the
    ''' inserted message.
    ''' </summary>
    Private Sub PanelNoSelection()
        Try
            txtSummary.Clear()
            txtSummary.SelectionFont = New Font("Tahoma", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            txtSummary.SelectionColor = System.Drawing.Color.Gray
            txtSummary.SelectedText = "No items are selected for summary panel."
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)

        End Try
    End Sub
#End Region

#Region "Panels and Controls"
    ''' <summary>
    ''' Rebuilds the summary on request by passing the label as sender to UpdatePanel with no event
    ''' arguments.
    ''' </summary>
    Private Sub lblSummaryPanelRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSummaryPanelRefresh.Click
        Try
            UpdatePanel(sender, Nothing)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Showing the panel fills it at once, and hiding it clears the text so that stale totals are
    ''' never shown when it reopens.
    ''' </summary>
    Private Sub btnShowSummaryPanel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowSummaryPanel.CheckedChanged

        Try
            pnlSummary.Visible = btnShowSummaryPanel.Checked
            If btnShowSummaryPanel.Checked Then
                ' SetSelection is called only when nothing is selected, so that UpdatePanel has a
                ' selection to build from.
                If SelectedItems.Count = 0 Then
                    SetSelection()
                End If
                UpdatePanel(sender, Nothing)
            Else
                txtSummary.Clear()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region " TSB_Connect_Click "
    ''' <summary>
    ''' Reconnects the selected servers with new settings: one connection dialog is shown, then each
    ''' server is removed and logged in again with the dialog's credentials and group.
    ''' </summary>
    Private Sub btnConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        Try
            Dim dialogWindow As New ezmsModifyServerDialog()
            Dim result As DialogResult = dialogWindow.ShowDialog(Me)

            If result = DialogResult.OK Then
                ' The names of the selected nodes are copied into a separate Collection first, and
                ' the loop works only from that list.
                Dim selectedServersList As Collection = New Collection

                For Each selectedServerNode As TreeNode In Me.usrTree.SelectedNodes
                    selectedServersList.Add(selectedServerNode.Text)
                Next

                ' Servers are handled one at a time in selection order, each removed and then
                ' reconnected before the next starts.
                For Each serverName As String In selectedServersList
                    Try
                        Try
                            ' Either privilege is accepted; a server where neither holds makes
                            ' ValidateSecurityArray throw, which the inner catch turns into a
                            ' message.
                            EnterpriseModule.Servers(serverName).ValidateSecurityArray(New PrivilegesBASE.PrivilegesEnum() {PrivilegesBASE.PrivilegesEnum.ServerAdministrator, PrivilegesBASE.PrivilegesEnum.GlobalSettingsManagement})
                        Catch excSec As Exception
                            MsgBox("Only '" & PrivilegesBASE.PrivilegesEnum.ServerAdministrator.ToString & "' or '" & PrivilegesBASE.PrivilegesEnum.GlobalSettingsManagement.ToString & "' security privileges can modify/reconnect to servers, " & vbNewLine & "please select only servers that you have permissions on", MsgBoxStyle.Exclamation)
                            ' Exit For ends the whole loop, not just this server. For example,
                            ' with A, B and C selected and B lacking the privilege, A is already
                            ' reconnected, B shows the message and C is left untouched.
                            Exit For
                        End Try

                        Dim selectedSecondServer As New Collection

                        selectedSecondServer.Add(serverName)

                        Dim SecondUseOleDbProvider As Boolean
                        Dim SecondSqlAuthentication As Boolean
                        Dim SecondPassword As String
                        Dim secondServerGroupName As String
                        Dim SecondUserName As String

                        ' Chooses where the new connection settings come from: the server's
                        ' current SQLServerBASE values or the dialog's entries.
                        If dialogWindow Is Nothing Then
                            SecondSqlAuthentication = DirectCast(EnterpriseModule.Servers(serverName), SQLServerBASE).SqlAuthentication
                            SecondUserName = DirectCast(EnterpriseModule.Servers(serverName), SQLServerBASE).UserName
                            SecondPassword = DirectCast(EnterpriseModule.Servers(serverName), SQLServerBASE).UserPassword
                            SecondUseOleDbProvider = DirectCast(EnterpriseModule.Servers(serverName), SQLServerBASE).UseOleDb
                            secondServerGroupName = DirectCast(EnterpriseModule.Servers(serverName), SQLServerBASE).ServerGroupName
                        Else
                            SecondSqlAuthentication = dialogWindow.SqlAuthentication
                            SecondUserName = dialogWindow.UserName
                            SecondPassword = dialogWindow.Password
                            SecondUseOleDbProvider = dialogWindow.UseOleDb
                            secondServerGroupName = dialogWindow.ServerGroupName
                        End If

                        ' The removal form takes a TreeSelectionCollection, so a one-item Server
                        ' selection is built for just this server with its current object.
                        Dim selection As New TreeSelectionCollection(New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Server, "", serverName, "", "", EnterpriseModule.Servers(serverName)))

                        ' Removal is shown modally, so the server is gone before its login form is
                        ' created below.
                        Dim frmToClose As New frmActionRemoveServer(selection, False, False)
                        frmToClose.ShowDialog(Me.ParentForm)

                        ' The login form is modeless, so the loop goes on to the next server while
                        ' logins open in their own windows.
                        Dim frmSecond As New frmActionMainLogin(selectedSecondServer, SecondSqlAuthentication, SecondUserName, SecondPassword, SecondUseOleDbProvider, secondServerGroupName)
                        frmSecond.Show()
                        frmSecond.Focus()
                        frmSecond.Select()
                    Catch ex As Exception
                        ' Any other failure for this server is logged and the loop continues with
                        ' the next name.
                        ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
                    End Try
                Next
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

#Region " TSB_NewServer_Click "
    ''' <summary>
    ''' Registers new servers: the registration dialog collects the server list, credentials and
    ''' group, and the login form does the connecting.
    ''' </summary>
    Private Sub btnAddServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddServer.Click
        Try
            Dim dlg As New ezmsRegServerDialog()
            Dim result As DialogResult

            result = dlg.ShowDialog(Me)

            If result = DialogResult.OK Then
                ' The login form is shown modeless, so the tree stays usable while the servers
                ' connect.
                Dim frm As New frmActionMainLogin(dlg.ServerList, dlg.SqlAuthentication, dlg.UserName, dlg.Password, dlg.UseOleDb, dlg.ServersGroupName)
                frm.Show()
                frm.Focus()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region " TSB_RemoveServer_Click "
    ''' <summary>
    ''' Opens the remove dialog after the selection is checked; a failed check only shows its
    ''' message through the logger.
    ''' </summary>
    Private Sub btnRemoveServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveServer.Click
        Try
            If Me.SelectedItems.Count = 0 Then
                Throw New Exception("Please select at least one SERVER to remove")
            End If

            ' Only the first selected item's type is checked here.
            If Me.SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Server Then
                Throw New Exception("Please select only SERVER level objects")
            End If

            Dim selectedServers As TreeSelectionCollection = Me.SelectedItems

            ' The dialog is constructed without arguments.
            Dim dlg As New ezmsRemoveServer()
            dlg.ShowDialog(Me)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region "ctxSqlServerAgentServiceStart_Click"
    ''' <summary>
    ''' Starts the SQL Server Agent service of the single selected server; the success box is shown
    ''' only if Start returns without throwing.
    ''' </summary>
    Private Sub ctxSqlServerAgentServiceStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxSqlServerAgentServiceStart.Click
        Try
            If Me.SelectedItems.Count <> 1 Then
                Throw New Exception("Please select a single SERVER object for this operation")
            End If

            ' Both checks throw the same message, so a wrong count and a wrong kind of item look
            ' the same to the user.
            If Me.SelectionType <> TreeSelectionTypeEnum.Server Then
                Throw New Exception("Please select a single SERVER object for this operation")
            End If

            ' The server from EnterpriseModule.Servers is cast to SQLServerBASE to reach its
            ' Agent.
            DirectCast(EnterpriseModule.Servers(Me.SelectedItems(0).ServerName), SQLServerBASE).Agent.Service.Start(True)

            MsgBox("SQL Server Agent service SUCCESSFULLY started", MsgBoxStyle.Information)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region "4. ctxSqlServerAgentServiceStop_Click"
    ''' <summary>
    ''' Stops the SQL Server Agent service of the single selected server after a ServerAdministrator
    ''' check.
    ''' </summary>
    Private Sub ctxSqlServerAgentServiceStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxSqlServerAgentServiceStop.Click
        Try
            If Me.SelectedItems.Count <> 1 Then
                Throw New Exception("Please select a single SERVER object for this operation")
            End If

            If Me.SelectionType <> TreeSelectionTypeEnum.Server Then
                Throw New Exception("Please select a single SERVER object for this operation")
            End If

            ' ValidateSecurity throws when the privilege is missing, so the Stop call below runs
            ' only for administrators.
            EnterpriseModule.Servers(Me.SelectedItems(0).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
            DirectCast(EnterpriseModule.Servers(Me.SelectedItems(0).ServerName), SQLServerBASE).Agent.Service.Stop(True)

            MsgBox("SQL Server Agent service SUCCESSFULLY stopped", MsgBoxStyle.Information)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region "ctxActivate_Click"
    ''' <summary>
    ''' Shared by the server and server-group activation items; the selection is turned into a list
    ''' of servers for the activation dialog.
    ''' </summary>
    Private Sub ctxActivate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxActivate.Click, ctxServerGroupAdvancedActivation.Click
        Try
            If Me.SelectedItems.Count = 0 Then
                Throw New Exception("Invalid selection, please select at least one item")
            Else

                Dim selection As New TreeSelectionCollection


                ' Server items are copied as they are, group items are replaced by one Server
                ' entry per server node in the group, and any other kind of item is skipped, so a
                ' selection of only other kinds gives the dialog an empty collection.
                For Each item As TreeSelection In Me.SelectedItems
                    Select Case item.SelectionType
                        Case TreeSelection.TreeSelectionTypeEnum.Server
                            selection.Add(TreeSelection.TreeSelectionTypeEnum.Server, item.GroupName, item.ServerName, item.DatabaseName, item.TableName, item.ItemObject)
                        Case TreeSelection.TreeSelectionTypeEnum.Group
                            For Each srvNode As TreeNode In NodesServers(item.GroupName)
                                ' GetType Is compares exact types, so only nodes tagged with an
                                ' object of exactly BelvoNor.Engine.Pro.SQLServer are added; the
                                ' node text becomes the server name and the Tag the item object.
                                If srvNode.Tag.GetType Is GetType(BelvoNor.Engine.Pro.SQLServer) Then
                                    selection.Add(TreeSelection.TreeSelectionTypeEnum.Server, item.GroupName, srvNode.Text, "", "", srvNode.Tag)
                                End If
                            Next
                    End Select
                Next

                ' The activation dialog is modal over the parent form and receives only the
                ' flattened server list.
                Dim dlg As New ezmsActivation(selection)

                dlg.ShowDialog(Me.ParentForm)
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region "ctxServerAdvancedOptions_Click"
    ''' <summary>
    ''' Shared by the server's and the group's SQL Server option items: one action per server that
    ''' the selection stands for (a group stands for its servers), run in an action form.
    ''' </summary>
    Private Sub ctxServerAdvancedOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxServerAdvEnableCmdshell.Click, ctxServerGroupAdvancedOptionsEnableCmdShell.Click, ctxServerAdvDisableCmdshell.Click, ctxServerGroupAdvancedOptionsDisableCmdShell.Click, ctxServerAdvClearCache.Click, ctxServerGroupAdvancedOptionsClearCache.Click, ctxServerAdvEnableOle.Click, ctxServerGroupAdvancedOptionsEnableOle.Click, ctxServerAdvRecreateSps.Click, ctxServerGroupAdvancedOptionsRecreateProc.Click
        Try
            ' An empty list ends the command before any privilege check or action is built.
            Dim lstServers As List(Of String) = SelectedServers(Me.SelectedItems)
            If lstServers.Count = 0 Then Throw New Exception("Invalid selection, please select SERVER or GROUP objects for this operation")

            ' The clicked menu item's text names both the whole run and each per-server action.
            Dim strAction As String = DirectCast(sender, ToolStripMenuItem).Text
            Dim objActions As New DynamicActionMethodCollection(strAction, strAction & " on the selected servers", Nothing)
            For Each strServerName As String In lstServers
                Dim objServer As SQLServer = EnterpriseModule.Servers(strServerName)
                ' Each option changes the server's configuration, so every server is checked before
                ' any action runs.
                objServer.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)
                Dim strTitle As String = strAction & " on server '" & strServerName & "'"
                ' The sender is compared by reference with both the server item and the group item
                ' of each option, so the two menus share one branch per option.
                If sender Is ctxServerAdvEnableCmdshell Or sender Is ctxServerGroupAdvancedOptionsEnableCmdShell Then
                    objActions.AddAction(strTitle, AddressOf objServer.EnableCommandShell, False)
                ElseIf sender Is ctxServerAdvDisableCmdshell Or sender Is ctxServerGroupAdvancedOptionsDisableCmdShell Then
                    ' DisableCommandShell has no Object-parameter form on the server, so the local
                    ' wrapper is queued with objServer as its argument.
                    objActions.AddAction(strTitle, AddressOf DisableCommandShell, False, objServer)
                ElseIf sender Is ctxServerAdvClearCache Or sender Is ctxServerGroupAdvancedOptionsClearCache Then
                    objActions.AddAction(strTitle, AddressOf objServer.Query.ClearProcedureCache, False)
                ElseIf sender Is ctxServerAdvEnableOle Or sender Is ctxServerGroupAdvancedOptionsEnableOle Then
                    objActions.AddAction(strTitle, AddressOf objServer.EnableOleAutomation, False)
                Else
                    ' Any sender not matched above is taken as one of the two recreate items,
                    ' since those are the only other items this method handles.
                    objActions.AddAction(strTitle, AddressOf objServer.RecreateSQLManageSPs, False)
                End If
            Next

            ' The actions run only in this form, after every server has passed its check; the form
            ' is modal over the parent form.
            Dim objForm As New DynamicActionForm(objActions)
            objForm.ShowDialog(Me.ParentForm)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The action form's form of SQLServerBASE.DisableCommandShell, which has no Object overload; it
    ''' throws on failure, as EnableCommandShell's does.
    ''' </summary>
    Private Sub DisableCommandShell(ByVal objParam As Object)
        ' objParam must be an SQLServer, as the AddAction call for the disable items passes; any
        ' other object makes DirectCast throw.
        DirectCast(objParam, SQLServer).DisableCommandShell(True)
    End Sub
#End Region

#Region "ctxServerImmediateNotificationCheck_Click"
    ''' <summary>
    ''' Runs an immediate notification check on each selected server in one action form, then tells
    ''' listeners that notification state may have changed.
    ''' </summary>
    Private Sub ctxServerImmediateNotificationCheck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxServerImmediateNotificationCheck.Click
        Try
            Dim lstServers As List(Of String) = SelectedServers(Me.SelectedItems)
            If lstServers.Count = 0 Then Throw New Exception("Invalid selection, please select SERVER objects for this operation")

            Dim objActions As New DynamicActionMethodCollection("Immediate Notification Check", "Check the notification settings of the selected servers now", Nothing)
            For Each strServerName As String In lstServers
                Dim objServer As SQLServer = EnterpriseModule.Servers(strServerName)
                ' Each server gets its own action, so one server's failure is shown in the form
                ' without stopping the others.
                objActions.AddAction("Notification check on server '" & strServerName & "'", AddressOf objServer.ImmediateNotificationCheck, False)
            Next

            Dim objForm As New DynamicActionForm(objActions)
            objForm.ShowDialog(Me.ParentForm)
            ' The event is raised once after the form closes, whatever the actions did; if an
            ' exception is thrown before the form opens, it is not raised.
            RaiseEvent TreeNotificationChanged()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region "Server Group Name"
    ''' <summary>
    ''' Moves the selected servers to another group chosen in a dialog.
    ''' </summary>
    Private Sub ctxServerModifyServerGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxServerModifyServerGroup.Click
        Try
            ' VB Or evaluates both sides, so SelectionType is read even when nothing is selected.
            If Me.SelectedItems.Count = 0 Or Me.SelectionType <> TreeSelectionTypeEnum.Server Then
                Throw New Exception("Please select only SERVER level objects")
            End If

            ' The dialog reads the tree's selection itself.
            Dim dlg As New ezmsChangeServerGroup
            If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                ' The server list is taken again after the dialog closes, so it reflects the
                ' tree's selection at that point.
                SetServersGroupName(SelectedServers(Me.SelectedItems), dlg.ServerGroupName, "Modify Server Group")
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' A group is only the group name of its servers, so renaming it gives each of its servers the
    ''' new name.
    ''' </summary>
    Private Sub mnuRenameGroupToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRenameGroupToolStripMenuItem.Click
        ' Both conditions are evaluated, so SelectionType is read even when the count check
        ' already fails.
        Try
            If Me.SelectedItems.Count <> 1 Or Me.SelectionType <> TreeSelectionTypeEnum.Group Then
                Throw New Exception("Please select a single GROUP object for this operation")
            End If

            Dim dlg As New ezmsRenameGroup(Me.SelectedItems(0).GroupName)
            ' The new name is trimmed before it is compared and used, so an unchanged name does
            ' nothing. For example, renaming "Prod" to "Prod " trims to "Prod" and no action runs.
            If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK AndAlso Trim(dlg.GroupName) <> Me.SelectedItems(0).GroupName Then
                SetServersGroupName(SelectedServers(Me.SelectedItems), Trim(dlg.GroupName), "Rename Group")
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' One action per server sets its group name, then the tree is built again so that the server
    ''' nodes move to their group.
    ''' </summary>
    Private Sub SetServersGroupName(ByVal lstServers As List(Of String), ByVal strGroupName As String, ByVal strTitle As String)
        ' Has no Try of its own, so an exception here reaches the calling click handler, which
        ' logs it.
        Dim objActions As New DynamicActionMethodCollection(strTitle, "Move the servers to group '" & strGroupName & "'", Nothing)
        For Each strServerName As String In lstServers
            Dim objServer As SQLServer = EnterpriseModule.Servers(strServerName)
            objActions.AddAction("Move server '" & strServerName & "' to group '" & strGroupName & "'", AddressOf objServer.SetServerGroupName, False, strGroupName)
        Next

        Dim objForm As New DynamicActionForm(objActions)
        objForm.ShowDialog(Me.ParentForm)
        ' The tree is reloaded after the form closes, whether or not every action succeeded, so
        ' server nodes appear under the group name each server now holds.
        Me.ReloadTreeServerValues()
    End Sub
#End Region

#Region "ctxManageServer_Click"
    ''' <summary>
    ''' Opens the management window for one server after a ServerController check; the window is
    ''' modeless and receives the selected TreeSelection item.
    ''' </summary>
    Private Sub ctxManageServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxManageServer.Click
        Try
            If Me.SelectedItems.Count <> 1 Then
                Throw New Exception("Please select a single server object for this operation")
            End If
            If Me.SelectionType <> TreeSelectionTypeEnum.Server Then
                Throw New Exception("Please select a single server object for this operation")
            Else
                ' ValidateSecurity throws when the privilege is missing, so the window is created
                ' only for users who hold it.
                EnterpriseModule.Servers(Me.SelectedItems(0).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerController, True)
                Dim frm As New frmMgmCenterServer(Me.SelectedItems(0))
                frm.Show()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region "mnuNewDbEmpty_Click"
    ''' <summary>
    ''' Creates an empty database on the single selected server after a ServerAdministrator check,
    ''' then refreshes the tree unless the dialog was cancelled.
    ''' </summary>
    Private Sub mnuNewDbEmpty_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewDbEmpty.Click
        Try
            If Me.SelectedItems.Count <> 1 Then
                Throw New Exception("This operation can only be performed on a single selected server")
            End If

            If Me.SelectionType <> TreeSelectionTypeEnum.Server Then
                Throw New Exception("Please select a SERVER to perform this operation")
            End If

            EnterpriseModule.Servers(Me.SelectedItems(0).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

            ' The dialog gets the tree's focused node text as the server name, not the name from
            ' SelectedItems.
            Dim dlg As New ezmsCreateNewDBDialog(Me.usrTree.SelectedNode.Text)

            dlg.ShowDialog(Me.ParentForm)

            If dlg.Cancelled = False Then
                Try
                    ' The refresh is queued on a thread pool thread, so this handler returns
                    ' without waiting; the empty catch drops only a failure to queue it.
                    Threading.ThreadPool.QueueUserWorkItem(AddressOf RefreshTree)
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

#Region "mnuAttachDb_Click"
    ''' <summary>
    ''' Attaches a database to the single selected server after a ServerAdministrator check.
    ''' </summary>
    Private Sub mnuAttachDb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAttachDb.Click
        Try
            If Me.SelectedItems.Count <> 1 Then
                Throw New Exception("This operation can only be performed on a single selected server")
            End If

            If Me.SelectionType <> TreeSelectionTypeEnum.Server Then
                Throw New Exception("Please select a SERVER to perform this operation")
            End If

            EnterpriseModule.Servers(Me.SelectedItems(0).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

            Dim dlg As New ezmsAttachDatabaseDialog(Me.usrTree.SelectedNode.Text)

            ' Unlike the new-database command, the refresh here runs at once on the calling
            ' thread, and only when the dialog returns OK.
            If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                RefreshTree()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub
#End Region

#Region "mnuCtxServerStartFilesBrowser_Click"
    ''' <summary>
    ''' Opens a file browser for the single selected server.
    ''' </summary>
    Private Sub ctxServerStartFilesBrowser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxServerStartFilesBrowser.Click
        Try
            If Me.SelectedItems.Count <> 1 Then
                Throw New Exception("Please select only one SERVER object")
            End If

            If Me.SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Server Then
                Throw New Exception("Please select only a SERVER object")
            End If

            ' The dialog's properties are set before Show so it opens already on the server's
            ' files, and it stays modeless.
            Dim rn As New dlgBrowse
            rn.ShowFiles = True
            rn.SelectedServerName = Me.SelectedItems(0).ServerName
            rn.Show()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

End Class
