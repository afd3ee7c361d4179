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

    ''' <summary>Shows an action form as the tree does and waits for its steps; True when all succeeded.</summary>
    Private Shared Function Run(ByVal frm As ezmsActionBase) As Boolean
        Using frm
            frm.Show()
            Dim started = Now
            Do Until ActionDone(frm) OrElse (Now - started).TotalSeconds > 120
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Application.DoEvents()
            Return frm.ExecutionStatus
        End Using
    End Function

    ''' <summary>
    ''' Runs a handler that opens modal windows, answering each new one in turn (a message box, a file
    ''' dialog, a dialog of the program) from a timer of the modal loop; action windows take none.
    ''' One that no answer is left for, or whose answer fails, is cancelled and fails the test, so that
    ''' it cannot hang the run.
    ''' </summary>
    Private Shared Sub Answering(ByVal arrAnswers As Action(Of Form)(), ByVal actHandler As Action)
        Dim qAnswers As New Queue(Of Action(Of Form))(arrAnswers), lstUnanswered As New List(Of String)
        Dim setSeen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
        Using tmr As New Timer With {.Interval = 300}
            AddHandler tmr.Tick, Sub()
                                     Dim frm As Form = Nothing
                                     Try
                                         frm = Application.OpenForms.Cast(Of Form).ToArray().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not setSeen.Contains(f))
                                     Catch ex As InvalidOperationException
                                     End Try
                                     If frm Is Nothing Then Exit Sub
                                     setSeen.Add(frm)
                                     ' An action window closes itself after a success while the option is on; else it is closed once done.
                                     If TypeOf frm Is ezmsActionBase Then CloseWhenDone(frm) : Exit Sub
                                     Try
                                         If qAnswers.Count > 0 Then qAnswers.Dequeue()(frm) : Exit Sub
                                         lstUnanswered.Add(frm.GetType().Name & " " & frm.Text)
                                     Catch ex As Exception
                                         lstUnanswered.Add(frm.GetType().Name & ": " & ex.Message)
                                     End Try
                                     frm.DialogResult = DialogResult.Cancel
                                 End Sub
            tmr.Start()
            actHandler()
        End Using
        Assert.Empty(lstUnanswered)
        Assert.Empty(qAnswers)
    End Sub

    ''' <summary>Runs act from the modal loop once fnReady holds (or 60 seconds have passed).</summary>
    Private Shared Sub WhenReady(ByVal fnReady As Func(Of Boolean), ByVal act As Action)
        Dim started = Now
        Dim tmrReady As New Timer With {.Interval = 100}
        AddHandler tmrReady.Tick, Sub()
                                      If Not fnReady() AndAlso (Now - started).TotalSeconds < 60 Then Exit Sub
                                      tmrReady.Dispose()
                                      act()
                                  End Sub
        tmrReady.Start()
    End Sub

    ''' <summary>Closes an action window shown modally once its steps have run.</summary>
    Private Shared ReadOnly CloseWhenDone As Action(Of Form) = Sub(f) WhenReady(Function() ActionDone(DirectCast(f, ezmsActionBase)), AddressOf f.Close)

    ''' <summary>Sets an alert's first threshold on the page in its parameter dialog, which a click on its link opens.</summary>
    Private Shared Sub SetThreshold(ByVal frm As ezmsNotificationSettings, ByVal strAlert As String, ByVal intValue As Integer)
        Dim objHtml = DirectCast(Part(frm, "HtmlWindow1"), HTMLayout.HtmlWindow)
        Dim objLink = Activator.CreateInstance(GetType(HTMLayout.LinkClickedEventArgs), Flags, Nothing, {objHtml.GetElementById("params|" & strAlert), True}, Nothing)
        Answering({Sub(f)
                       DirectCast(f.Controls.Find("numInput1", True).Single(), NumericUpDown).Value = intValue
                       f.DialogResult = DialogResult.OK
                   End Sub}, Sub() Method(frm, "HtmlWindow1_LinkClicked", objHtml, objLink))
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
        ' The main page (not shown) stands as EnterpriseModule.GlobalMainPage, which the tree's commands read.
        Using frmMain As New frmEntMainPage()
            Try
                WithConsoleTree(Function(objTree)
                                    Try
                                        Return If(objTree.NodesDatabases(m_objServer.ServerGroupName, m_objServer.Name)?.Cast(Of TreeNode).Any(Function(n) n.Text = strDatabase), False)
                                    Catch ex As NullReferenceException
                                        Return False
                                    End Try
                                End Function, actJob)
            Finally
                typModule.GetProperty("GlobalMainPage", Flags).SetValue(Nothing, Nothing)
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

    ''' <summary>Fills the alert definition wizard for a database alert that fires while its query returns rows.</summary>
    Private Shared Sub FillDefinition(ByVal f As Form, ByVal strCategory As String, ByVal strName As String, ByVal strQuery As String)
        DirectCast(Part(f, "cmbAppliesTo"), ComboBox).SelectedIndex = 1
        DirectCast(Part(f, "radExecutionContextDatabase"), RadioButton).Checked = True
        DirectCast(Part(f, "radMonitorAdded"), RadioButton).Checked = True
        DirectCast(Part(f, "cmbAlertCategory"), ComboBox).Text = strCategory
        For Each strField In {"txtAlertName", "txtAlertLineText", "txtAlertActiveText"}
            DirectCast(Part(f, strField), Control).Text = strName
        Next
        DirectCast(Part(f, "txtAlertQuery"), Control).Text = strQuery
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
                           FillDefinition(f, "nt category", "nt_flag_table", strQuery)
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
            ' A preliminary query whose lines end in a bare line feed: its temp table is dropped by name.
            Using dlg As New ezmsQueryResults("SELECT id INTO #nt_t" & vbLf & "FROM nt_flag", strQuery, New SortedDictionary(Of Integer, CustomAlertParam), CustomAlertDefinition.AlertAppliesToEnum.DATABASE)
                dlg.Show()
                DirectCast(Part(dlg, "cmbServerContext"), ComboBox).SelectedItem = m_objServer.Name
                DirectCast(Part(dlg, "cmbDatabaseContext"), ComboBox).SelectedItem = "nt_orders"
                Answering({}, Sub() Method(dlg, "btnTryQuery_Click", Nothing, EventArgs.Empty))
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
                                         SetThreshold(frm, strAlert, 48)
                                         Assert.Equal("48", objHtml.GetElementById("params|" & strAlert).Attributes("param1"))

                                         Answering({Sub(f)
                                                        DirectCast(Part(f, "txtNewRuleName"), TextBox).Text = "nt suite"
                                                        Method(f, "BtnOk_Click", Nothing, EventArgs.Empty)
                                                    End Sub, Answer(DialogResult.OK)}, Sub() Method(frm, "mnuSaveSuiteSettings_Click", Nothing, EventArgs.Empty))
                                         Dim objSuite = s_colServers.SqlManageServer.SQLManage.AlertCfgManager.DatabaseAlertRules("nt suite")
                                         Assert.Equal("48", objSuite.Categories("Backup & Restore").Alerts("DB_BR_04_BackupMonitorOldData").Params(1).Value)

                                         Answering({Answer(DialogResult.Yes)},
                                                   Sub() Method(frm, "mnuApplyRule_Click", Nothing, EventArgs.Empty))
                                         Assert.True(objSuite.IsAttachedDatabase(m_objServer.Name, "nt_suite"))
                                         Dim objCfg = CType(m_objServer.Databases.Item("nt_suite"), Database).AlertCfg("Backup & Restore").Alerts("DB_BR_04_BackupMonitorOldData")
                                         Assert.Equal({"48", "WARNING"}, {objCfg.Params(1).Value, objCfg.Severity.ToString().ToUpper()})

                                         ' Remove Settings, confirmed, runs its action window: the database leaves the suite with no settings.
                                         Answering({Answer(DialogResult.Yes)}, Sub() Method(frm, "mnuClearSettings_Click", Nothing, EventArgs.Empty))
                                         Assert.True(Run(Application.OpenForms.OfType(Of DynamicActionForm)().Last()))
                                         Assert.False(objSuite.IsAttachedDatabase(m_objServer.Name, "nt_suite"))
                                         Assert.Equal(0, CInt(m_objServer.Query.ExecuteScalar("SELECT COUNT(*) FROM sqlmanage..ET_ALERTS_CFG WHERE applies_to_name = N'nt_suite'")))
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
                                                            ' Its loading label's ticks come through the dialog's queue, none after the end.
                                                            Application.DoEvents()
                                                            Assert.Equal("Loading database list... COMPLETED", DirectCast(Part(dlg, "lblLoading"), Label).Text)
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
    Private Const DriveAlert As String = "SR_LD_01_AnyDriveMonitor#Logical Drives"

    ''' <summary>The first threshold of the server's drive alert, as saved on the server (Nothing when it has none).</summary>
    Private Function DriveThreshold() As Object
        Return m_objServer.Query.ExecuteScalar("SELECT param1 FROM sqlmanage..ET_ALERTS_CFG WHERE alert_name = N'SR_LD_01_AnyDriveMonitor'")
    End Function

    ''' <summary>
    ''' Runs a job with the managed server selected in the tree, then removes the server's own
    ''' notification settings through the engine, as the tree's removal does.
    ''' </summary>
    Private Sub WithServerSelected(ByVal actJob As Action(Of usrTreeServer))
        Try
            WithTree("master", Sub(objTree)
                                   objTree.SetSelection(m_objServer.ServerGroupName, m_objServer.Name)
                                   actJob(objTree)
                               End Sub)
        Finally
            For Each objAlert In m_objServer.AlertCfg.Values.SelectMany(Function(c) c.Alerts.Values).ToList()
                objAlert.Remove()
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Saves, from the page drawn for the selected server, the drive alert as an error below the
    ''' threshold given: for the server named, or else as the server suite named.
    ''' </summary>
    Private Function SaveDriveAlert(ByVal strServerName As String, ByVal strSuite As String, ByVal strThreshold As String) As AlertCfgRule
        Using frm As New ezmsNotificationSettings()
            frm.Show()
            Dim objHtml = DirectCast(Part(frm, "HtmlWindow1"), HTMLayout.HtmlWindow)
            objHtml.GetElementById("disabled|" & DriveAlert).States.Checked = False
            objHtml.GetElementById("error|" & DriveAlert).States.Checked = True
            objHtml.GetElementById("params|" & DriveAlert).Attributes("param1") = strThreshold
            Method(frm, "SaveOnScreenSettings", CustomAlertDefinition.AlertAppliesToEnum.SERVER, strServerName, "", strSuite)
        End Using
        Return If(strSuite = "", Nothing, s_colServers.SqlManageServer.SQLManage.AlertCfgManager.ServerAlertRules(strSuite))
    End Function

    ''' <summary>Runs the action window a command just opened; True when all its steps succeeded.</summary>
    Private Shared Function RunOpenedAction() As Boolean
        Return Run(Application.OpenForms.OfType(Of DynamicActionForm)().Last())
    End Function

    ''' <summary>
    ''' Notification Settings page for the server selected in the tree: the drive alert turned on
    ''' with a threshold from its parameter dialog is saved, then saved as a suite, which Load draws
    ''' and Reload draws again without an unsaved edit, and applied to the server. The server's own
    ''' change leaves the suite only once its warning is confirmed; Remove Settings clears it.
    ''' </summary>
    <Fact>
    Public Sub ServerThresholdIsSavedAsASuiteLoadedReloadedAppliedLeftAndCleared()
        WithServerSelected(Sub(objTree)
                               Using frm As New ezmsNotificationSettings()
                                   frm.Show()
                                   Dim objHtml = DirectCast(Part(frm, "HtmlWindow1"), HTMLayout.HtmlWindow)
                                   Dim actSave = Sub() Method(frm, "mnuSaveChanges_Click", Nothing, EventArgs.Empty)
                                   objHtml.GetElementById("disabled|" & DriveAlert).States.Checked = False
                                   objHtml.GetElementById("warning|" & DriveAlert).States.Checked = True
                                   SetThreshold(frm, DriveAlert, 4096)
                                   Answering({}, actSave)
                                   Assert.Equal("4096", DriveThreshold())

                                   Answering({Sub(f)
                                                  DirectCast(Part(f, "txtNewRuleName"), TextBox).Text = "nt drives"
                                                  Method(f, "BtnOk_Click", Nothing, EventArgs.Empty)
                                              End Sub, Answer(DialogResult.OK)}, Sub() Method(frm, "mnuSaveSuiteSettings_Click", Nothing, EventArgs.Empty))
                                   ' The server drawn again, as a click in the tree does; the suite loaded from the menu's list.
                                   frm.GlobalTreeServer_TreeAfterSelect(Nothing, Nothing)
                                   Assert.Equal("", Part(frm, "CurrentlyDrawnRule"))
                                   DirectCast(Part(frm, "cmbLoadRule"), ToolStripComboBox).SelectedItem = "nt drives"
                                   Assert.Equal("nt drives", Part(frm, "CurrentlyDrawnRule"))
                                   SetThreshold(frm, DriveAlert, 8192)
                                   Method(frm, "mnuReloadSettings_Click", Nothing, EventArgs.Empty)
                                   Assert.Equal("4096", objHtml.GetElementById("params|" & DriveAlert).Attributes("param1"))

                                   Answering({Answer(DialogResult.Yes)}, Sub() Method(frm, "mnuApplyRule_Click", Nothing, EventArgs.Empty))
                                   Dim objSuite = s_colServers.SqlManageServer.SQLManage.AlertCfgManager.ServerAlertRules("nt drives")
                                   Assert.True(objSuite.IsAttachedServer(m_objServer.Name))

                                   ' A change on the suite's server: Cancel on the warning saves nothing, OK leaves the suite and saves.
                                   frm.GlobalTreeServer_TreeAfterSelect(Nothing, Nothing)
                                   SetThreshold(frm, DriveAlert, 8192)
                                   Answering({Answer(DialogResult.Cancel)}, actSave)
                                   Assert.True(objSuite.IsAttachedServer(m_objServer.Name))
                                   Assert.Equal("4096", DriveThreshold())
                                   Answering({Answer(DialogResult.OK)}, actSave)
                                   Assert.False(objSuite.IsAttachedServer(m_objServer.Name))
                                   Assert.Equal("8192", DriveThreshold())

                                   Answering({Answer(DialogResult.Yes)}, Sub() Method(frm, "mnuClearSettings_Click", Nothing, EventArgs.Empty))
                                   Assert.True(RunOpenedAction())
                                   Assert.Null(DriveThreshold())
                               End Using
                           End Sub)
    End Sub

    ''' <summary>
    ''' The tree's notification items for a server: a server suite applied from its combo
    ''' (ezmsNotifactionSrvDialog, then the action window) and drawn on the open Notification
    ''' Settings page, the immediate check raising its drive
    ''' alert, the active alerts dialog listing it, the server's alerts dismissed and its settings
    ''' removed, which also takes it out of the suite.
    ''' </summary>
    <Fact>
    Public Sub TreeAppliesAServerSuiteChecksListsDismissesAndRemoves()
        Dim fnActive = Function() m_objServer.ActiveAlerts(False, "Logical Drives", -1, -1).Count
        WithServerSelected(Sub(objTree)
                               ' A suite whose drive alert holds on any drive.
                               Dim objSuite = SaveDriveAlert("", "nt tree drives", Integer.MaxValue.ToString())
                               objTree.RefreshServerNotificationSuites()
                               Using frm As New ezmsNotificationSettings()
                                   frm.Show()
                                   Answering({Sub(f) Method(f, "BtnOk_Click", Nothing, EventArgs.Empty)},
                                             Sub() DirectCast(Part(objTree, "cmbServerApplyNotificationSuiteServer"), ToolStripComboBox).SelectedItem = "nt tree drives")
                                   Assert.True(RunOpenedAction())
                                   Assert.True(objSuite.IsAttachedServer(m_objServer.Name))
                                   Assert.Equal(Integer.MaxValue.ToString(), DriveThreshold())
                                   ' The Notification Settings page open meanwhile is drawn again with the suite's threshold.
                                   Assert.Equal(Integer.MaxValue.ToString(), DirectCast(Part(frm, "HtmlWindow1"), HTMLayout.HtmlWindow).GetElementById("params|" & DriveAlert).Attributes("param1"))
                               End Using

                               Answering({}, Sub() Method(objTree, "ctxServerImmediateNotificationCheck_Click", Nothing, EventArgs.Empty))
                               Assert.Equal(1, fnActive())
                               Dim strListed As String = ""
                               Dim fnList = Function(f As Form) DirectCast(Part(Part(f, "usrAlerts"), "lstAlerts"), Windows.Forms.ListView)
                               Answering({Sub(f) WhenReady(Function() fnList(f).Items.Count > 0, Sub()
                                                                                                 strListed = fnList(f).Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(5).Text).FirstOrDefault()
                                                                                                 f.Close()
                                                                                             End Sub)},
                                         Sub() Method(objTree, "ctxNotificationActiveAlerts_Click", Nothing, EventArgs.Empty))
                               Assert.Equal("Logical Drives", strListed)

                               Answering({Answer(DialogResult.Yes)}, Sub() Method(objTree, "RemoveServerActiveAlertsHandler", Nothing, EventArgs.Empty))
                               Assert.True(RunOpenedAction())
                               Assert.Equal(0, fnActive())
                               Answering({Answer(DialogResult.Yes)}, Sub() Method(objTree, "RemoveServerNotificationSettingsHandler", Nothing, EventArgs.Empty))
                               Assert.True(RunOpenedAction())
                               Assert.Null(DriveThreshold())
                               Assert.False(objSuite.IsAttachedServer(m_objServer.Name))
                           End Sub)
    End Sub

    ''' <summary>
    ''' The server defaults applied from the tree take the notification choices of
    ''' ezmsNotifactionSrvDialog (a named suite locks them), which refuses mail without a group;
    ''' they replace the server's own settings and take it out of its suite.
    ''' </summary>
    <Fact>
    Public Sub ServerDefaultsTakeTheDialogsMailGroupAndLeaveTheSuite()
        s_colServers.SqlManageServer.SmtpRecipients.SetRecipient("Defaults", "defaults@nt.example", "nt_defaults")
        WithServerSelected(Sub(objTree)
                               Dim objSuite = SaveDriveAlert("", "nt own drives", "7")
                               objSuite.AttachServer(m_objServer.Name)
                               SaveDriveAlert(m_objServer.Name, "", "7")
                               Assert.Equal("7", DriveThreshold())

                               objTree.RefreshServerNotificationSuites()
                               Dim dlg As Form = Nothing, bolRefusedOpen As Boolean = False
                               Answering({Sub(f)
                                              dlg = f
                                              DirectCast(Part(f, "chkNotifySmtp"), CheckBox).Checked = True
                                              f.BeginInvoke(New MethodInvoker(Sub() Method(f, "BtnOk_Click", Nothing, EventArgs.Empty)))
                                          End Sub,
                                          Sub(f)
                                              bolRefusedOpen = dlg.Visible
                                              f.DialogResult = DialogResult.OK
                                              dlg.BeginInvoke(New MethodInvoker(Sub()
                                                                                    DirectCast(Part(dlg, "cmbSmtpGroup"), ComboBox).SelectedItem = "nt_defaults"
                                                                                    Method(dlg, "BtnOk_Click", Nothing, EventArgs.Empty)
                                                                                End Sub))
                                          End Sub},
                                         Sub() DirectCast(Part(objTree, "cmbServerApplyNotificationSuiteServer"), ToolStripComboBox).SelectedItem = "BelvoNor Defaults...")
                               Assert.True(bolRefusedOpen)
                               Assert.True(RunOpenedAction())

                               Assert.False(objSuite.IsAttachedServer(m_objServer.Name))
                               Assert.NotEqual("7", DriveThreshold())
                               Dim dtGroups = m_objServer.Query.GetDataSet("SELECT DISTINCT email_group FROM sqlmanage..ET_ALERTS_CFG WHERE applies_to = 0").Tables(0)
                               Assert.Equal({"nt_defaults"}, dtGroups.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
                           End Sub)
    End Sub

    ''' <summary>
    ''' A server attached whole to a server suite stays attached when one of its databases, attached
    ''' to the suite too, is detached again, so detaching the server still removes its row.
    ''' </summary>
    <Fact>
    Public Sub ServerAttachedWholeStaysInItsSuiteWhenItsDatabaseIsDetached()
        WithServerSelected(Sub(objTree)
                               Dim objSuite = SaveDriveAlert("", "nt whole server", "7")
                               objSuite.AttachServer(m_objServer.Name)
                               objSuite.AttachDatabase(m_objServer.Name, "master")
                               objSuite.DetachDatabase(m_objServer.Name, "master")
                               Assert.True(objSuite.IsAttachedServer(m_objServer.Name))
                               objSuite.DetachServer(m_objServer.Name)
                               Assert.Equal(0, CInt(s_colServers.SqlManageServer.Query.ExecuteScalar("SELECT COUNT(*) FROM sqlmanage..ET_ALERTS_RULES_ATTACH WHERE rule_name = N'nt whole server'")))
                           End Sub)
    End Sub

    ''' <summary>
    ''' Alert Parameters of the definition wizard: after a parameter that is not the last is
    ''' removed, Add Parameter takes the key one past the largest.
    ''' </summary>
    <Fact>
    Public Sub ParameterAddedAfterARemovalTakesTheNextKey()
        Using dlg As New ezmsCustomAlertDefinition()
            dlg.Show()
            DirectCast(Part(dlg, "tabControl1"), TabControl).SelectedTab = DirectCast(Part(dlg, "tabParameters"), TabPage)
            For i = 1 To 3
                Answering({Answer(DialogResult.OK)}, Sub() Method(dlg, "btnAddParam_Click", Nothing, EventArgs.Empty))
            Next
            DirectCast(Part(dlg, "lstParams"), Windows.Forms.ListView).Items(1).Selected = True
            Answering({Answer(DialogResult.Yes)}, Sub() Method(dlg, "btnRemoveParam_Click", Nothing, EventArgs.Empty))
            Answering({Answer(DialogResult.OK)}, Sub() Method(dlg, "btnAddParam_Click", Nothing, EventArgs.Empty))
            Assert.Equal({1, 3, 4}, dlg.AlertParams.Keys)
        End Using
    End Sub

    ''' <summary>The definition wizard opened on a time-based definition keeps its saved interval.</summary>
    <Fact>
    Public Sub TimeBasedDefinitionKeepsItsIntervalInTheWizard()
        Dim objCategory As New CustomAlertDefinitionCategory(s_colServers.SqlManageServer, Nothing, "nt timed", CustomAlertDefinition.AlertAppliesToEnum.DATABASE)
        Dim objDefinition As New CustomAlertDefinition(s_colServers.SqlManageServer, objCategory, -1, "nt_timed", "nt_timed", CustomAlertDefinition.AlertMonitorTypeEnum.Added, "", "", "SELECT 1", "nt_timed", "", True, 600, True, False, "", False, Alert.AlertSeverityEnum.INFORMATION, False)
        Using dlg As New ezmsCustomAlertDefinition(objDefinition)
            dlg.Show()
            Assert.Equal(600, dlg.AlertTimeBasedDefaultInterval)
        End Using
    End Sub

    ''' <summary>
    ''' An alert definition given a numeric parameter in ezmsCustomAlertParamDefinition has its
    ''' query tried from the wizard with the parameter's value (ezmsQueryResults); edited, the
    ''' parameter's new default and the new query are saved.
    ''' </summary>
    <Fact>
    Public Sub DefinitionsParameterIsTriedInItsQueryAndEdited()
        Dim fnDefinition = Function() s_colServers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(CustomAlertDefinition.AlertAppliesToEnum.DATABASE)("nt params").Alerts("nt_param_alert")
        Using frm As New ezmsCustomAlertManager()
            frm.Show()
            DirectCast(Part(frm, "cmbAppliesTo"), ComboBox).SelectedIndex = 1
            Dim dlgWizard As Form = Nothing, strTried As String = ""
            ' Each step runs once the window before it has closed.
            Dim actFinish = Sub(f As Form) WhenReady(Function() Not f.Visible, AddressOf DirectCast(Part(dlgWizard, "btnFinish"), Button).PerformClick)
            Answering({Sub(f)
                           dlgWizard = f
                           FillDefinition(f, "nt params", "nt_param_alert", "SELECT @PARAM1 AS nt_threshold")
                           f.BeginInvoke(New MethodInvoker(Sub() Method(f, "btnAddParam_Click", Nothing, EventArgs.Empty)))
                       End Sub,
                       Sub(f)
                           Dim objParam = DirectCast(Part(f, "CustomAlertParam"), CustomAlertParam)
                           objParam.ControlType = CustomAlertParameter.AlertParamControlTypeEnum.NUMERIC
                           objParam.MaximumValue = 100000
                           objParam.DefaultNumericValue = 4096
                           f.DialogResult = DialogResult.OK
                           WhenReady(Function() Not f.Visible, Sub() dlgWizard.BeginInvoke(New MethodInvoker(Sub() Method(dlgWizard, "btnTryQuery_Click", Nothing, EventArgs.Empty))))
                       End Sub,
                       Sub(f)
                           Dim dgResults = DirectCast(Part(f, "dgResults"), DataGridView)
                           f.BeginInvoke(New MethodInvoker(Sub() Method(f, "btnTryQuery_Click", Nothing, EventArgs.Empty)))
                           WhenReady(Function() dgResults.DataSource IsNot Nothing, Sub()
                                                                                       strTried = CStr(TryCast(dgResults.DataSource, DataTable)?.Rows(0)(0))
                                                                                       f.Close()
                                                                                       actFinish(f)
                                                                                   End Sub)
                       End Sub, Answer(DialogResult.OK)}, Sub() Method(frm, "btnCreateAlert_Click", Nothing, EventArgs.Empty))
            Assert.Equal("4096", strTried)
            Assert.Equal(4096, fnDefinition().Params(1).NumericDefaultValue)

            DirectCast(Part(frm, "lstAlerts"), Windows.Forms.ListView).Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(3).Text = "nt_param_alert").Selected = True
            Answering({Sub(f)
                           dlgWizard = f
                           For Each intStep In {2, 3}
                               DirectCast(Part(f, "btnNext"), Button).PerformClick()
                           Next
                           DirectCast(Part(f, "lstParams"), Windows.Forms.ListView).Items(0).Selected = True
                           f.BeginInvoke(New MethodInvoker(Sub() Method(f, "lstParams_DoubleClick", Nothing, EventArgs.Empty)))
                       End Sub,
                       Sub(f)
                           DirectCast(Part(f, "CustomAlertParam"), CustomAlertParam).DefaultNumericValue = 8192
                           f.DialogResult = DialogResult.OK
                           DirectCast(Part(dlgWizard, "txtAlertQuery"), Control).Text = "SELECT @PARAM1 AS nt_edited"
                           actFinish(f)
                       End Sub, Answer(DialogResult.OK)}, Sub() Method(frm, "btnEditAlert_Click", Nothing, EventArgs.Empty))
            Assert.Equal(8192, fnDefinition().Params(1).NumericDefaultValue)
            Assert.Equal("SELECT @PARAM1 AS nt_edited", fnDefinition().BaseQuery)
        End Using
    End Sub
End Class
