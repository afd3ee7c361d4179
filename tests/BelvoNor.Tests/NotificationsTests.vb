Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Console

''' <summary>
''' Notifications and alerts (003 ezmsNotificationSettings, the tree's notification items,
''' ezmsAlertsDialog, the Dashboard frmEntStatus and ezmsCustomAlertManager) on a stand-in managed
''' server logged in as the console does it, with mail delivered by the server to an SMTP sink on
''' loopback (SettingsSecurityTests' aiosmtpd sink). The forms run under Xvfb.
''' </summary>
<Collection("StandIn")>
Public Class NotificationsTests
    Private Shared s_objLoggedIn As StandInFixture, s_colServers As SQLServerCollection
    Private ReadOnly m_objStandIn As StandInFixture
    Private ReadOnly m_objServer As SQLServer
    Private Const NoFullBackup As String = "DB_BR_03_BackupMonitorNoData#Backup & Restore"

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objStandIn = objStandIn
        SyncLock GetType(NotificationsTests)
            If s_objLoggedIn IsNot objStandIn Then
                ' The notification packages the login imports ship beside the program (the runner runs a shadow copy of it).
                Dim strPackages = Path.Combine(Path.GetDirectoryName(GetType(frmEntStatus).Assembly.Location), "NotificationPackages")
                If Not Directory.Exists(strPackages) Then
                    Directory.CreateDirectory(strPackages)
                    For Each strFile In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NotificationPackages"))
                        File.Copy(strFile, Path.Combine(strPackages, Path.GetFileName(strFile)))
                    Next
                End If
                Dim objAD As New ADirectory("", "", "")
                s_colServers = New SQLServerCollection(objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, objAD)
                GetType(frmEntStatus).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule").GetProperty("Servers", Flags).SetValue(Nothing, s_colServers)
                Assert.True(New clsActionLogin(s_colServers.SqlManageServer).Login(Nothing))
                s_colServers.Add(objStandIn.ServerName(1), True, StandInFixture.Login, StandInFixture.Password, False, "", objAD)
                Assert.True(New clsActionLogin(s_colServers(objStandIn.ServerName(1))).Login(Nothing))
                s_objLoggedIn = objStandIn
            End If
        End SyncLock
        GetType(frmEntStatus).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule").GetProperty("Servers", Flags).SetValue(Nothing, s_colServers)
        m_objServer = s_colServers(objStandIn.ServerName(1))
    End Sub


    Private Shared Function Method(ByVal obj As Object, ByVal strName As String, ByVal ParamArray arrArgs As Object()) As Object
        Return obj.GetType().GetMethods(Flags).First(Function(m) m.Name = strName AndAlso m.GetParameters().Length = arrArgs.Length).Invoke(obj, arrArgs)
    End Function

    Private Shared Sub WaitFor(ByVal fnDone As Func(Of Boolean), ByVal strWhat As String)
        Dim started = Now
        Do Until fnDone() OrElse (Now - started).TotalSeconds > 60
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(fnDone(), "timed out: " & strWhat)
    End Sub

    ''' <summary>Shows an action form as the tree does and waits for its steps; True when all succeeded.</summary>
    Private Shared Function Run(ByVal frm As ezmsActionBase) As Boolean
        Using frm
            frm.Show()
            Dim trdExecution = DirectCast(GetType(ezmsActionBase).GetField("m_trdExecution", Flags).GetValue(frm), Threading.Thread)
            Dim started = Now
            Do Until trdExecution.ThreadState.HasFlag(Threading.ThreadState.Stopped) OrElse (Now - started).TotalSeconds > 120
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Application.DoEvents()
            Return frm.ExecutionStatus
        End Using
    End Function

    ''' <summary>
    ''' Runs a handler that opens modal windows, answering each new one in turn (a message box, a file
    ''' dialog, a dialog of the program) from a timer of the modal loop.
    ''' </summary>
    Private Shared Sub Answering(ByVal arrAnswers As Action(Of Form)(), ByVal actHandler As Action)
        Dim qAnswers As New Queue(Of Action(Of Form))(arrAnswers)
        Dim setSeen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
        Using tmr As New Timer With {.Interval = 300}
            AddHandler tmr.Tick, Sub()
                                     Dim frm As Form = Nothing
                                     Try
                                         frm = Application.OpenForms.Cast(Of Form).ToArray().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not setSeen.Contains(f))
                                     Catch ex As InvalidOperationException
                                     End Try
                                     If frm Is Nothing OrElse qAnswers.Count = 0 Then Exit Sub
                                     setSeen.Add(frm)
                                     qAnswers.Dequeue()(frm)
                                 End Sub
            tmr.Start()
            actHandler()
        End Using
        Assert.Empty(qAnswers)
    End Sub

    Private Shared Function Answer(ByVal enuResult As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = enuResult
    End Function

    ''' <summary>Types a full file name into a file dialog and presses its Save/Open button.</summary>
    Private Shared Function FileAnswer(ByVal strFile As String) As Action(Of Form)
        Return Sub(f)
                   Dim objDialog = f.GetType().GetField("owner", Flags).GetValue(f)
                   DirectCast(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(objDialog), ComboBox).Text = strFile
                   DirectCast(GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(objDialog), Button).PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Runs a job with the console's server tree loaded (EnterpriseModule.GlobalTreeServer), once the
    ''' tree lists the database given under the managed server.
    ''' </summary>
    Private Sub WithTree(ByVal strDatabase As String, ByVal actJob As Action(Of usrTreeServer))
        Dim typModule = GetType(frmEntStatus).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule")
        Using frmTree As New Form(), objTree As New usrTreeServer()
            frmTree.Controls.Add(objTree)
            frmTree.Show()
            typModule.GetProperty("GlobalTreeServer", Flags).SetValue(Nothing, objTree)
            Try
                objTree.ReloadTreeServerValues()
                WaitFor(Function()
                            Try
                                Return objTree.NodesDatabases(m_objServer.ServerGroupName, m_objServer.Name).Cast(Of TreeNode).Any(Function(n) n.Text = strDatabase)
                            Catch ex As NullReferenceException
                                Return False
                            End Try
                        End Function, "tree")
                actJob(objTree)
            Finally
                objTree.TreeServerRefreshStop()
                typModule.GetProperty("GlobalTreeServer", Flags).SetValue(Nothing, Nothing)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The database's "no full backup" alert set on the Notification Settings page (error, mail to a
    ''' group) is raised by the tree's immediate notification check, listed in the active alerts
    ''' dialog and on the Dashboard, mailed by the server to the sink, and dismissed from the tree.
    ''' </summary>
    <Fact>
    Public Sub AlertMadeTrueIsListedOnTheDashboardMailedAndDismissed()
        Dim strMailDir = Path.Combine(m_objStandIn.Folder, "nt_mail", "box"), intPort As Integer
        Using objSink = SettingsSecurityTests.StartSmtpSink(Path.GetDirectoryName(strMailDir), intPort)
            Try
                m_objServer.Query.ExecuteNonQuery("CREATE DATABASE [nt_sales]")
                ' Global Settings' SMTP server refuses without a key; what SetValuesSecure sends behind the check.
                Assert.StartsWith("Activation error", Assert.ThrowsAny(Of Exception)(Sub() m_objServer.SmtpSettings.SetValues("127.0.0.1:" & intPort, "", "", "alerts@nt.example", False)).Message)
                m_objServer.Query.ExecuteNonQuery("DELETE sqlmanage..[ET_SMTP_SERVER] " & vbCrLf & "INSERT INTO sqlmanage..[ET_SMTP_SERVER] (smtp_server_name, smtp_username, smtp_password, smtp_from_addr, inherit_defaults) " & vbCrLf &
                                                  " VALUES (N'127.0.0.1:" & intPort & "', N'', N'', N'alerts@nt.example', 0)")
                m_objServer.SmtpRecipients.SetRecipient("Ops", "ops@nt.example", "nt_ops")

                ' The page drawn for the database, the alert set to error with mail to nt_ops, then saved.
                Dim objDatabase As Database = CType(m_objServer.Databases.Item("nt_sales"), Database)
                Dim colSelection As New TreeSelectionCollection(New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Database, "", m_objServer.Name, "nt_sales", "", objDatabase))
                Using frm As New ezmsNotificationSettings()
                    frm.Show()
                    Method(frm, "DrawAlertDefinitions", CustomAlertDefinition.AlertAppliesToEnum.DATABASE, colSelection, "")
                    Dim objHtml = DirectCast(Part(frm, "HtmlWindow1"), HTMLayout.HtmlWindow)
                    objHtml.GetElementById("disabled|" & NoFullBackup).States.Checked = False
                    objHtml.GetElementById("error|" & NoFullBackup).States.Checked = True
                    objHtml.GetElementById("emailgroup|" & NoFullBackup).Children(0).InnerText = "nt_ops"
                    Method(frm, "SaveOnScreenSettings", CustomAlertDefinition.AlertAppliesToEnum.DATABASE, m_objServer.Name, "nt_sales", "")
                End Using

                ' Tree: Initiate An Immediate Notification Check, as its action runs it.
                Dim objActions As New DynamicActionMethodCollection("Immediate Notification Check", "Check the notification settings of the selected servers now", Nothing)
                objActions.AddAction("Notification check on server '" & m_objServer.Name & "'", AddressOf m_objServer.ImmediateNotificationCheck, False)
                Assert.True(Run(New DynamicActionForm(objActions)))
                Assert.Equal(1, m_objServer.ActiveAlerts(False, "nt_sales", "", -1, -1).Count)

                ' The tree's active alerts dialog for the database lists it as an error.
                Using dlg As New ezmsAlertsDialog With {.SelectedItems = colSelection}
                    dlg.Show()
                    Dim lstAlerts = DirectCast(Part(Part(dlg, "usrAlerts"), "lstAlerts"), Windows.Forms.ListView)
                    WaitFor(Function() lstAlerts.Items.Count > 0, "alerts dialog")
                    Assert.Equal({"nt_sales", "Backup & Restore"}, {lstAlerts.Items(0).SubItems(3).Text, lstAlerts.Items(0).SubItems(5).Text})
                    Assert.Equal(3, lstAlerts.Items(0).StateImageIndex)
                End Using

                ' The Dashboard's view of the databases of the server selected in the tree counts it.
                WithTree("nt_sales", Sub(objTree)
                                         objTree.SetSelection(m_objServer.ServerGroupName, m_objServer.Name)
                                         Using frm As New frmEntStatus()
                                             frm.Show()
                                             Method(frm, "mnuViewDatabasesOnServer_Click", Nothing, EventArgs.Empty)
                                             frm.ForceRefresh()
                                             Dim objHtml = DirectCast(Part(frm, "HtmlWindow1"), HTMLayout.HtmlWindow)
                                             WaitFor(Function() If(objHtml.GetElementById(m_objServer.Name & "#nt_sales")?.InnerText, "").Contains("1 Error"), "Dashboard")
                                             ' The Errors filter hides the database and shows it again.
                                             Dim objItem = objHtml.GetElementById(m_objServer.Name & "#nt_sales")
                                             Assert.Equal("Error", objItem.Attributes("state"))
                                             Dim btErrors = DirectCast(Part(frm, "btErrors"), ToolStripButton)
                                             btErrors.PerformClick()
                                             Assert.Equal("none", objItem.StyleAttributes("display"))
                                             btErrors.PerformClick()
                                             Assert.Equal("block", objItem.StyleAttributes("display"))
                                         End Using
                                     End Sub)

                ' The server mailed it to the group's recipient through the sink.
                WaitFor(Function() Directory.Exists(Path.Combine(strMailDir, "new")) AndAlso Directory.GetFiles(Path.Combine(strMailDir, "new")).Length > 0, "mail")
                Dim strMail = File.ReadAllText(Directory.GetFiles(Path.Combine(strMailDir, "new"))(0))
                Assert.Contains("ops@nt.example", strMail)
                Assert.Contains("[nt_sales]", strMail)

                ' Tree: dismiss all active alerts of the database, in its action form.
                Using objTree As New usrTreeServer()
                    Dim fnPrepare = DirectCast([Delegate].CreateDelegate(GetType(DynamicActionForm.ActionPreperationMethod), objTree, "RemoveDatabaseActiveAlertsPrepare"), DynamicActionForm.ActionPreperationMethod)
                    Assert.True(Run(New DynamicActionForm("Dismiss Database Alerts", "Dismiss all active alerts from databases", Nothing, fnPrepare, colSelection)))
                End Using
                Assert.Equal(0, m_objServer.ActiveAlerts(False, "nt_sales", "", -1, -1).Count)
            Finally
                objSink.Kill()
                m_objServer.Query.ExecuteNonQuery("DROP DATABASE [nt_sales]")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Alert definitions: one created in the manager's definition dialog, exported to a notification
    ''' package, removed, imported from the package again and synchronised to the managed server when
    ''' the manager closes; its query tried in ezmsQueryResults.
    ''' </summary>
    <Fact>
    Public Sub DefinitionCreatedIsExportedImportedSyncedOnCloseAndTried()
        Const strQuery As String = "SELECT name FROM sysobjects WHERE name = N'nt_flag'"
        Dim strPackage = Path.Combine(m_objStandIn.Folder, "nt_package.xml")
        Dim fnCategories = Function() s_colServers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(CustomAlertDefinition.AlertAppliesToEnum.DATABASE)
        Using frm As New ezmsCustomAlertManager()
            frm.Show()
            DirectCast(Part(frm, "cmbAppliesTo"), ComboBox).SelectedIndex = 1
            Answering({Sub(f)
                           DirectCast(Part(f, "cmbAppliesTo"), ComboBox).SelectedIndex = 1
                           DirectCast(Part(f, "radExecutionContextDatabase"), RadioButton).Checked = True
                           DirectCast(Part(f, "radMonitorAdded"), RadioButton).Checked = True
                           DirectCast(Part(f, "cmbAlertCategory"), ComboBox).Text = "nt category"
                           For Each strField In {"txtAlertName", "txtAlertLineText", "txtAlertActiveText"}
                               DirectCast(Part(f, strField), Control).Text = "nt_flag_table"
                           Next
                           DirectCast(Part(f, "txtAlertQuery"), Control).Text = strQuery
                           DirectCast(Part(f, "btnFinish"), Button).PerformClick()
                       End Sub, Answer(DialogResult.OK)}, Sub() Method(frm, "btnCreateAlert_Click", Nothing, EventArgs.Empty))
            Assert.Equal(strQuery, fnCategories()("nt category").Alerts("nt_flag_table").BaseQuery)

            Dim lstAlerts = DirectCast(Part(frm, "lstAlerts"), Windows.Forms.ListView)
            Dim actSelect = Sub() lstAlerts.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(3).Text = "nt_flag_table").Selected = True
            actSelect()
            Answering({FileAnswer(strPackage), Answer(DialogResult.OK)}, Sub() Method(frm, "btnExportAlerts_Click", Nothing, EventArgs.Empty))
            Assert.Contains("nt_flag_table", File.ReadAllText(strPackage))
            actSelect()
            Answering({Answer(DialogResult.Yes), Answer(DialogResult.OK)}, Sub() Method(frm, "btnRemoveAlert_Click", Nothing, EventArgs.Empty))
            Assert.False(fnCategories().ContainsKey("nt category") AndAlso fnCategories()("nt category").Alerts.ContainsKey("nt_flag_table"))
            Answering({FileAnswer(strPackage), Answer(DialogResult.OK)}, Sub() Method(frm, "btnImportAlerts_Click", Nothing, EventArgs.Empty))
            Assert.Equal(strQuery, fnCategories()("nt category").Alerts("nt_flag_table").BaseQuery)
            frm.Close()
        End Using
        WaitFor(Function() CInt(m_objServer.Query.ExecuteScalar("SELECT COUNT(*) FROM sqlmanage..EZMPS_ALERT_DEF WHERE alert_name = N'nt_flag_table' AND base_query = N'" & strQuery.Replace("'", "''") & "'")) = 1, "sync")

        ' Its query tried in a database where it finds a row.
        m_objServer.Query.ExecuteNonQuery("CREATE DATABASE [nt_orders]")
        Try
            m_objServer.Query.ExecuteNonQuery("CREATE TABLE [nt_orders]..nt_flag (id int)")
            Using dlg As New ezmsQueryResults("", strQuery, New SortedDictionary(Of Integer, CustomAlertParam), CustomAlertDefinition.AlertAppliesToEnum.DATABASE)
                dlg.Show()
                DirectCast(Part(dlg, "cmbServerContext"), ComboBox).SelectedItem = m_objServer.Name
                DirectCast(Part(dlg, "cmbDatabaseContext"), ComboBox).SelectedItem = "nt_orders"
                Method(dlg, "btnTryQuery_Click", Nothing, EventArgs.Empty)
                Assert.Equal("nt_flag", CStr(DirectCast(DirectCast(Part(dlg, "dgResults"), DataGridView).DataSource, DataTable).Rows(0)(0)))
            End Using
        Finally
            m_objServer.Query.ExecuteNonQuery("DROP DATABASE [nt_orders]")
        End Try
    End Sub

    ''' <summary>
    ''' Notification Settings page: a threshold set in the parameter dialog and the alert turned on
    ''' for a database are saved as a new suite, the suite is applied to the database selected in the
    ''' tree, and the page's Clear removes the database's settings again, so it is listed among the
    ''' databases without notifications.
    ''' </summary>
    <Fact>
    Public Sub ThresholdSavedAsSuiteIsAppliedToADatabaseAndCleared()
        Const strAlert As String = "DB_BR_04_BackupMonitorOldData#Backup & Restore"
        m_objServer.Query.ExecuteNonQuery("CREATE DATABASE [nt_suite]")
        Try
            WithTree("nt_suite", Sub(objTree)
                                     Dim nodDatabase = objTree.NodesDatabases(m_objServer.ServerGroupName, m_objServer.Name).Cast(Of TreeNode).Single(Function(n) n.Text = "nt_suite")
                                     objTree.SetSelection(New List(Of TreeNode) From {nodDatabase})
                                     Using frm As New ezmsNotificationSettings()
                                         frm.Show()
                                         Dim objHtml = DirectCast(Part(frm, "HtmlWindow1"), HTMLayout.HtmlWindow)
                                         objHtml.GetElementById("disabled|" & strAlert).States.Checked = False
                                         objHtml.GetElementById("warning|" & strAlert).States.Checked = True
                                         Dim objLink = Activator.CreateInstance(GetType(HTMLayout.LinkClickedEventArgs), Flags, Nothing, {objHtml.GetElementById("params|" & strAlert), True}, Nothing)
                                         Answering({Sub(f)
                                                        DirectCast(f.Controls.Find("numInput1", True).Single(), NumericUpDown).Value = 48
                                                        f.DialogResult = DialogResult.OK
                                                    End Sub}, Sub() Method(frm, "HtmlWindow1_LinkClicked", objHtml, objLink))
                                         Assert.Equal("48", objHtml.GetElementById("params|" & strAlert).Attributes("param1"))

                                         Answering({Sub(f)
                                                        DirectCast(Part(f, "txtNewRuleName"), TextBox).Text = "nt suite"
                                                        Method(f, "BtnOk_Click", Nothing, EventArgs.Empty)
                                                    End Sub, Answer(DialogResult.OK)}, Sub() Method(frm, "mnuSaveSuiteSettings_Click", Nothing, EventArgs.Empty))
                                         Dim objSuite = s_colServers.SqlManageServer.SQLManage.AlertCfgManager.DatabaseAlertRules("nt suite")
                                         Assert.Equal("48", objSuite.Categories("Backup & Restore").Alerts("DB_BR_04_BackupMonitorOldData").Params(1).Value)

                                         Answering({Answer(DialogResult.Yes), Sub(f) AddHandler DirectCast(f, ezmsActionBase).ActionCompleted, Sub(b) f.Close()},
                                                   Sub() Method(frm, "mnuApplyRule_Click", Nothing, EventArgs.Empty))
                                         Assert.True(objSuite.IsAttachedDatabase(m_objServer.Name, "nt_suite"))
                                         Dim objCfg = CType(m_objServer.Databases.Item("nt_suite"), Database).AlertCfg("Backup & Restore").Alerts("DB_BR_04_BackupMonitorOldData")
                                         Assert.Equal({"48", "WARNING"}, {objCfg.Params(1).Value, objCfg.Severity.ToString().ToUpper()})
                                     End Using
                                 End Sub)
        Finally
            m_objServer.Query.ExecuteNonQuery("DROP DATABASE [nt_suite]")
        End Try
    End Sub

    ''' <summary>
    ''' The tree's notification items for a database: listed among the databases without
    ''' notifications, given the default database suite (ezmsNotifactionDBDialog, then its action
    ''' window), no longer listed, and listed again once its notification settings are removed.
    ''' </summary>
    <Fact>
    Public Sub TreeAppliesTheDefaultDatabaseSuiteAndRemovesIt()
        m_objServer.Query.ExecuteNonQuery("CREATE DATABASE [nt_tree]")
        Try
            WithTree("nt_tree", Sub(objTree)
                                    Dim nodDatabase = objTree.NodesDatabases(m_objServer.ServerGroupName, m_objServer.Name).Cast(Of TreeNode).Single(Function(n) n.Text = "nt_tree")
                                    objTree.SetSelection(New List(Of TreeNode) From {nodDatabase})
                                    Dim fnWithout = Function()
                                                        Using dlg As New ezmsViewDbWithoutNotification(objTree.SelectedItems)
                                                            dlg.Show()
                                                            Return DirectCast(Part(dlg, "lstNoNotifiDB"), Windows.Forms.ListView).Items.Cast(Of ListViewItem).Any(Function(i) i.SubItems(2).Text = "nt_tree")
                                                        End Using
                                                    End Function
                                    Assert.True(fnWithout())

                                    objTree.RefreshDatabaseNotificationSuites()
                                    Answering({Sub(f)
                                                   DirectCast(Part(f, "radAllSelectedDatabases"), RadioButton).Checked = True
                                                   Method(f, "BtnOk_Click", Nothing, EventArgs.Empty)
                                               End Sub}, Sub() DirectCast(Part(objTree, "cmbDatabaseApplyNotificationSuiteDatabase"), ToolStripComboBox).SelectedItem = "BelvoNor Defaults...")
                                    Assert.True(Run(Application.OpenForms.OfType(Of DynamicActionForm)().Last()))
                                    Assert.False(fnWithout())

                                    Dim fnPrepare = DirectCast([Delegate].CreateDelegate(GetType(DynamicActionForm.ActionPreperationMethod), objTree, "RemoveDatabaseNotificationSettingsPrepare"), DynamicActionForm.ActionPreperationMethod)
                                    Assert.True(Run(New DynamicActionForm("Remove Database Notifications", "Remove all notification settings from databases", Nothing, fnPrepare, objTree.SelectedItems)))
                                    Assert.True(fnWithout())
                                End Sub)
        Finally
            m_objServer.Query.ExecuteNonQuery("DROP DATABASE [nt_tree]")
        End Try
    End Sub
End Class
