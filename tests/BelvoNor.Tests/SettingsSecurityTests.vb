Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Console

''' <summary>
''' Global Settings (backup, SNMP, TSM, SMTP recipients, FTP locations, the SMTP test mail), security
''' profiles, the directory connection, activation keys and the export and import of repository
''' information, on stand-in servers logged in the way the console does it. A managed server without
''' a key refuses its own settings; behind that check the tests write what the engine would.
''' </summary>
<Collection("StandIn")>
Public Class SettingsSecurityTests
    Private Shared s_objLoggedIn As StandInFixture, s_colServers As SQLServerCollection
    Private Shared ReadOnly s_typModule As Type = GetType(frmEntMainPage).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule")
    Private ReadOnly m_objStandIn As StandInFixture
    Private ReadOnly m_objManaged As SQLServer, m_objRepository As SQLServer

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objStandIn = objStandIn
        SyncLock GetType(SettingsSecurityTests)
            If s_objLoggedIn IsNot objStandIn Then
                s_colServers = LoggedInRepository(objStandIn)
                s_colServers.Add(objStandIn.ServerName(1), True, StandInFixture.Login, StandInFixture.Password, False, "", New ADirectory("", "", ""))
                Assert.True(New clsActionLogin(s_colServers(objStandIn.ServerName(1))).Login(Nothing))
                s_objLoggedIn = objStandIn
            End If
            m_objManaged = s_colServers(objStandIn.ServerName(1))
            m_objRepository = s_colServers.SqlManageServer
        End SyncLock
        s_typModule.GetProperty("Servers", Flags).SetValue(Nothing, s_colServers)
    End Sub

    Private Shared Function LoggedInRepository(ByVal objStandIn As StandInFixture) As SQLServerCollection
        Dim colServers As New SQLServerCollection(objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, New ADirectory("", "", ""))
        Assert.True(New clsActionLogin(colServers.SqlManageServer).Login(Nothing))
        Return colServers
    End Function

    ''' <summary>
    ''' Runs a handler that may open modal windows and answers each new one from a timer of the modal
    ''' loop with the next answer (OK once none is left), again on each tick while it stays open: a file
    ''' dialog gets its answer typed as its file name, a message box gets it as its result, an action
    ''' window takes none. Gives the message boxes' texts.
    ''' </summary>
    Private Shared Function Answered(ByVal actHandler As Action, ByVal ParamArray arrAnswers() As Object) As List(Of String)
        Dim lstTexts As New List(Of String), qAnswers As New Queue(Of Object)(arrAnswers)
        Dim setBefore As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)), dicGiven As New Dictionary(Of Form, Object)
        Using tmr As New Timer With {.Interval = 200}
            AddHandler tmr.Tick, Sub()
                                     For Each frm In Application.OpenForms.Cast(Of Form).ToArray().Where(Function(f) f.Modal AndAlso f.Visible AndAlso Not setBefore.Contains(f))
                                         ' An action window is closed once its steps have run.
                                         If TypeOf frm Is ezmsActionBase Then
                                             If ActionDone(DirectCast(frm, ezmsActionBase)) Then frm.DialogResult = DialogResult.OK
                                             Continue For
                                         End If
                                         Dim objDialog = TryCast(frm.GetType().GetField("owner", Flags)?.GetValue(frm), FileDialog)
                                         If Not dicGiven.ContainsKey(frm) Then
                                             dicGiven.Add(frm, If(qAnswers.Count > 0, qAnswers.Dequeue(), DialogResult.OK))
                                             If objDialog Is Nothing Then lstTexts.Add(CStr(frm.GetType().GetField("msgbox_text", Flags)?.GetValue(frm)))
                                         End If
                                         If objDialog Is Nothing Then
                                             frm.DialogResult = CType(dicGiven(frm), DialogResult)
                                         Else
                                             DirectCast(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(objDialog), ComboBox).Text = CStr(dicGiven(frm))
                                             DirectCast(GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(objDialog), Button).PerformClick()
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            actHandler()
        End Using
        Return lstTexts
    End Function

    ''' <summary>A click as the user makes it (a check box's Click comes after its Checked changes).</summary>
    Private Shared Sub Click(ByVal ctl As Control)
        GetType(Control).GetMethod("OnClick", Flags).Invoke(ctl, {EventArgs.Empty})
    End Sub

    ''' <summary>Types each "name|text" into the page's text box of that name.</summary>
    Private Shared Sub Fill(ByVal ctlPage As Control, ByVal ParamArray arrFields() As String)
        For Each strField In arrFields
            DirectCast(Part(ctlPage, strField.Split("|"c)(0)), TextBox).Text = strField.Split("|"c)(1)
        Next
    End Sub

    ''' <summary>The settings page frmServerSettings shows for its selected node.</summary>
    Private Shared Function Page(ByVal frm As frmServerSettings) As Control
        Return DirectCast(Part(frm, "pnlContent"), Panel).Controls(0)
    End Function

    ''' <summary>Selects a server's node under a category of frmServerSettings' tree and gives its page.</summary>
    Private Shared Function ServerPage(ByVal frm As frmServerSettings, ByVal strCategory As String, ByVal strServer As String) As Control
        Dim treeSettings = DirectCast(Part(frm, "treeSettings"), TreeView)
        treeSettings.SelectedNode = treeSettings.Nodes(strCategory).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = strServer)
        Return Page(frm)
    End Function

    ''' <summary>Waits until the activation window's loader, started from its queue, has run to its end.</summary>
    Private Shared Sub WaitForActivationLoader(ByVal frm As ezmsActivation)
        WaitFor(Function() DirectCast(Part(frm, "m_trdLoadValues"), Threading.Thread).ThreadState.HasFlag(Threading.ThreadState.Stopped))
    End Sub

    Private Shared Function Rows(ByVal objServer As SQLServer, ByVal strSelect As String) As String()
        Return objServer.Query.GetDataSet(strSelect).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) Convert.ToString(v)))).ToArray()
    End Function

    ''' <summary>The started server once it takes connections on the port.</summary>
    Private Shared Function Listening(ByVal objProcess As Diagnostics.Process, ByVal intPort As Integer) As Diagnostics.Process
        Dim started = Now
        Do
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", intPort) : End Using
                Return objProcess
            Catch ex As Net.Sockets.SocketException
                If (Now - started).TotalSeconds > 10 OrElse objProcess.HasExited Then Throw New InvalidOperationException(objProcess.StartInfo.FileName & " did not start")
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Function

    ''' <summary>
    ''' Debian's aiosmtpd on a free loopback port, keeping each message as a file in &lt;folder&gt;/box/new
    ''' (see notes-dev/smtp-sink.md); installed when missing.
    ''' </summary>
    Friend Shared Function StartSmtpSink(ByVal strFolder As String, ByRef intPort As Integer) As Diagnostics.Process
        If Not File.Exists("/usr/lib/python3/dist-packages/aiosmtpd/__init__.py") Then
            Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("sh", "-c ""apt-get update -qq; DEBIAN_FRONTEND=noninteractive apt-get install -y -qq python3-aiosmtpd""") With {.UseShellExecute = False}).WaitForExit()
        End If
        Directory.CreateDirectory(strFolder)
        intPort = StandInFixture.FreePort()
        Dim objProcess = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("/usr/bin/python3", "-m aiosmtpd -n -l 127.0.0.1:" & intPort & " -c aiosmtpd.handlers.Mailbox """ & Path.Combine(strFolder, "box") & """") With {.UseShellExecute = False})
        Return Listening(objProcess, intPort)
    End Function

    <Fact>
    Public Sub SmtpTestMailFromAServerReachesTheSink()
        Dim strFolder = Path.Combine(m_objStandIn.Folder, "config_mail"), intPort As Integer
        Dim objSink = StartSmtpSink(strFolder, intPort)
        Try
            Dim colServers As New Collection
            colServers.Add(m_objManaged.Name)
            Using frm As New frmActionEmailTest(colServers, "dba@example.org", "127.0.0.1:" & intPort, "", "", "console@example.org")
                RunAction(frm)
                Assert.True(frm.ExecutionStatus)
            End Using
            Dim strNew = Path.Combine(strFolder, "box", "new")
            WaitFor(Function() Directory.Exists(strNew) AndAlso Directory.GetFiles(strNew).Length = 1)
            Dim strMail = File.ReadAllText(Directory.GetFiles(strNew)(0))
            Assert.Contains("Subject: " & m_objManaged.Name & "; BelvoNor Pro - SMTP Test", strMail)
            Assert.Contains("dba@example.org", strMail)
            Assert.Contains("(SMTP TEST MESSAGE)", strMail)
        Finally
            objSink.Kill()
            objSink.WaitForExit(5000)
        End Try
    End Sub

    ''' <summary>
    ''' Help > Activation lists each server with its status and local key; the local keys are exported
    ''' to XML; a key typed into the grid or imported from XML is stored for its server and, as it does
    ''' not validate, leaves the server in demo.
    ''' </summary>
    <Fact>
    Public Sub ActivationWindowRefusesUnreadableKeysAndExportsAndImportsThem()
        Dim strKept As String = m_objManaged.SQLManage.ServerDetails.ActivationKey
        Dim strExport = Path.Combine(m_objStandIn.Folder, "config_local_keys.xml"), strImport = Path.Combine(m_objStandIn.Folder, "config_license_keys.xml")
        ' Help > Activation asks for the contact information first when the company is not known.
        If m_objRepository.SQLManage.RepositoryDetails.CompanyName = "" Then m_objRepository.SQLManage.RepositoryDetails.CompanyName = "Config Ltd"
        ' Mono's file dialogs open in the Desktop folder, and say so in a message box when it is missing.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        Try
            Using frm As New ezmsActivation(Nothing)
                frm.Show()
                Dim dgActivation = DirectCast(Part(frm, "dgActivation"), DataGridView)
                WaitForActivationLoader(frm)
                Dim objRow = dgActivation.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = m_objManaged.Name)
                Assert.StartsWith("DEMO VERSION", CStr(objRow.Cells(1).Value))
                Dim strLocalKey As String = m_objManaged.SQLManage.LocalActivation.LocalActivationKey
                Assert.NotEmpty(strLocalKey)
                Assert.Equal(strLocalKey, CStr(objRow.Cells(2).Value))

                Assert.Equal({"Local Activation details SUCCESSFULLY exported to file" & vbNewLine & "(" & strExport & ")"}, Answered(Sub() DirectCast(Part(frm, "btnExport"), Button).PerformClick(), strExport))
                Dim xmlExport As New Xml.XmlDocument
                xmlExport.Load(strExport)
                Dim xmlServer = xmlExport.SelectNodes("/SQLManageActivation/Server").Cast(Of Xml.XmlElement).Single(Function(x) x("ServerName").InnerText = m_objManaged.Name)
                Assert.StartsWith("DEMO VERSION", xmlServer("Status").InnerText)
                Assert.Equal(strLocalKey, xmlServer("LocalKey").InnerText)

                objRow.Cells(3).Value = "not-a-key"
                Assert.Equal("DEMO VERSION (Failed to read activation key)", CStr(objRow.Cells(1).Value))
                Assert.False(m_objManaged.SQLManage.Activation.Valid)
                Assert.Equal({"not-a-key"}, Rows(m_objManaged, "SELECT activation_key FROM sqlmanage..ET_SERVER_DETAILS"))

                File.WriteAllText(strImport, "<LicenseKeys><Keys><Key><ServerName>" & m_objManaged.Name & "</ServerName><LocalKey>" & strLocalKey & "</LocalKey><ActivationKey>h21-imported</ActivationKey></Key></Keys></LicenseKeys>")
                Assert.Empty(Answered(Sub() DirectCast(Part(frm, "btnImportActivation"), Button).PerformClick(), strImport))
                WaitForActivationLoader(frm)
                objRow = dgActivation.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = m_objManaged.Name)
                Assert.Equal("DEMO VERSION (Failed to read activation key)|h21-imported", objRow.Cells(1).Value & "|" & objRow.Cells(3).Value)
                Assert.Equal({"h21-imported"}, Rows(m_objManaged, "SELECT activation_key FROM sqlmanage..ET_SERVER_DETAILS"))
                frm.Close()
            End Using
        Finally
            m_objManaged.SQLManage.ServerDetails.ActivationKey = strKept
        End Try
    End Sub

    <Fact>
    Public Sub SecurityProfileOfTheUsersGroupHidesThePagesItDoesNotAllow()
        ' The repository login verified the default roles, which the security dialog requires.
        Assert.True(m_objRepository.SQLManage.SecurityProfiles.Profiles.ContainsKey(SecurityProfile.DefaultRoleEnum.Administrator.ToString))
        Dim objOperator = m_objRepository.SQLManage.SecurityProfiles.Profiles(SecurityProfile.DefaultRoleEnum.Operator.ToString)
        objOperator.ADGroupName = "config operators"
        ' The group the directory reports for the current user.
        m_objRepository.AD.CurrentUser.GroupsMembership("config operators") = "config operators"
        m_objRepository.SQLManage.RepositoryDetails.AppSecurity = True
        Try
            Using frmMain As New frmEntMainPage()
                frmMain.LoadSecurityRestrictions()
                Assert.True(DirectCast(Part(frmMain, "mnuSrcManagementCenter"), ToolStripItem).Available)
                Assert.False(DirectCast(Part(frmMain, "mnuDisasterRecovery"), ToolStripItem).Available)
                Assert.Equal("SECURITY ENABLED", DirectCast(Part(frmMain, "stripSecurityEnabled"), ToolStripItem).Text)
            End Using
        Finally
            m_objRepository.SQLManage.RepositoryDetails.AppSecurity = False
            objOperator.ADGroupName = ""
            m_objRepository.AD.CurrentUser.GroupsMembership.Remove("config operators")
            m_objRepository.SQLManage.SecurityValidation.SecurityValidationCacheClear()
            For Each strGlobal In {"GlobalMainPage", "GlobalTreeServer"}
                s_typModule.GetProperty(strGlobal, Flags).SetValue(Nothing, Nothing)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Debian's slapd on a free loopback port with a directory of two users in two groups, in the
    ''' shape the program reads from Active Directory (user, sAMAccountName, memberOf); installed when
    ''' missing.
    ''' </summary>
    Private Shared Function StartLdapServer(ByVal strFolder As String, ByRef intPort As Integer) As Diagnostics.Process
        If Not File.Exists("/usr/sbin/slapd") Then
            Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("sh", "-c ""export DEBIAN_FRONTEND=noninteractive; (apt-get install -y -qq slapd || (apt-get update -qq && apt-get install -y -qq slapd)) >/dev/null 2>&1""") With {.UseShellExecute = False}).WaitForExit()
        End If
        Directory.CreateDirectory(Path.Combine(strFolder, "db"))
        File.WriteAllLines(Path.Combine(strFolder, "ad.schema"), {
            "attributetype ( 1.2.840.113556.1.4.221 NAME 'sAMAccountName' EQUALITY caseIgnoreMatch SUBSTR caseIgnoreSubstringsMatch SYNTAX 1.3.6.1.4.1.1466.115.121.1.15 SINGLE-VALUE )",
            "attributetype ( 1.2.840.113556.1.2.102 NAME 'memberOf' EQUALITY distinguishedNameMatch SYNTAX 1.3.6.1.4.1.1466.115.121.1.12 )",
            "objectclass ( 1.2.840.113556.1.5.9 NAME 'user' SUP top AUXILIARY MAY ( sAMAccountName $ memberOf ) )"})
        File.WriteAllLines(Path.Combine(strFolder, "slapd.conf"), {"include /etc/ldap/schema/core.schema", "include /etc/ldap/schema/cosine.schema", "include /etc/ldap/schema/inetorgperson.schema",
            "include " & Path.Combine(strFolder, "ad.schema"), "modulepath /usr/lib/ldap", "moduleload back_mdb", "database mdb", "suffix ""dc=config,dc=test""",
            "rootdn ""cn=admin,dc=config,dc=test""", "rootpw secret", "directory " & Path.Combine(strFolder, "db")})
        Dim lstLdif As New List(Of String) From {"dn: dc=config,dc=test", "objectClass: dcObject", "objectClass: organization", "o: config", "dc: config", ""}
        For Each strUser In {"dba1|SQL Admins", "op2|SQL Operators"}
            Dim strParts = strUser.Split("|"c)
            lstLdif.AddRange({"dn: cn=" & strParts(0) & ",dc=config,dc=test", "objectClass: inetOrgPerson", "objectClass: user", "cn: " & strParts(0), "sn: " & strParts(0),
                              "sAMAccountName: " & strParts(0), "memberOf: cn=" & strParts(1) & ",dc=config,dc=test", ""})
        Next
        File.WriteAllLines(Path.Combine(strFolder, "data.ldif"), lstLdif)
        Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("/usr/sbin/slapadd", "-f """ & Path.Combine(strFolder, "slapd.conf") & """ -l """ & Path.Combine(strFolder, "data.ldif") & """") With {.UseShellExecute = False}).WaitForExit()
        intPort = StandInFixture.FreePort()
        Dim objProcess = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("/usr/sbin/slapd", "-d 0 -f """ & Path.Combine(strFolder, "slapd.conf") & """ -h ldap://127.0.0.1:" & intPort & "/") With {.UseShellExecute = False})
        Return Listening(objProcess, intPort)
    End Function

    <Fact>
    Public Sub DirectoryConnectionListsTheLdapUsersAndShowsAUsersGroups()
        Dim intPort As Integer
        Dim objLdap = StartLdapServer(Path.Combine(m_objStandIn.Folder, "config_ldap"), intPort)
        Dim objSettings = DirectCast(GetType(frmEntMainPage).Assembly.GetType("BelvoNor.Pro.Console.My.MySettings").GetProperty("Default", Flags).GetValue(Nothing), Configuration.ApplicationSettingsBase)
        Try
            ' The connection the dialog saves: an LDAP root, a user and a password.
            objSettings("ADRootPath") = "LDAP://127.0.0.1:" & intPort & "/DC=config,DC=test"
            objSettings("ADUserName") = "cn=admin,dc=config,dc=test"
            objSettings("ADPassword") = "secret"
            Using frm As New ezmsADConnectionSettings()
                Dim cmbSelectUser = DirectCast(Part(frm, "cmbSelectUser"), ComboBox)
                WaitFor(Function() cmbSelectUser.Items.Count = 2)
                Assert.Equal({"dba1", "op2"}, cmbSelectUser.Items.Cast(Of String))
                cmbSelectUser.Text = "op2"
                ' A failed lookup says so in a message box, which is answered and shown as the failure.
                Assert.Empty(Answered(Sub() GetType(ezmsADConnectionSettings).GetMethod("btnShowGroups_Click", Flags).Invoke(frm, {Nothing, EventArgs.Empty})))
                Assert.Equal({"SQL Operators"}, DirectCast(Part(frm, "lstUserGroups"), ListBox).Items.Cast(Of String))
            End Using
        Finally
            For Each strSetting In {"ADRootPath", "ADUserName", "ADPassword"}
                objSettings(strSetting) = ""
            Next
            objLdap.Kill()
            objLdap.WaitForExit(5000)
        End Try
    End Sub

    <Fact>
    Public Sub RepositoryExportImportedIntoASecondRepositoryGivesTheSameRulesAndSuites()
        Dim strRules = Path.Combine(m_objStandIn.Folder, "config_rules.xml"), strNotifications = Path.Combine(m_objStandIn.Folder, "config_notifications.xml")
        ' An alert whose action has a configuration of its own.
        m_objRepository.Query.ExecuteNonQuery("INSERT INTO sqlmanage..ET_ALERTS_RULES (alert_name, applies_to, applies_to_name, rule_name, severity, popup, email, email_group, event_log, alert_action, action_type) VALUES (N'ss_action_alert', 0, N'', N'ss_rule', 2, 0, 0, N'', 0, N'ss_action', N'ss_action_type')")
        Using frm As New ezmsExportRepository()
            ' Both parts ticked and their locations typed; OK queues these four steps.
            DirectCast(Part(frm, "chkmaintenance"), CheckBox).Checked = True
            DirectCast(Part(frm, "chkNotification"), CheckBox).Checked = True
            DirectCast(Part(frm, "txtMaintenanceLocation"), TextBox).Text = strRules
            DirectCast(Part(frm, "txtNotificationLocation"), TextBox).Text = strNotifications
            frm.ExportMaintenance(Nothing)
            frm.SaveMaintenanceFile(Nothing)
            frm.ExportNotifaction(Nothing)
            frm.SaveNoticationFile(Nothing)
        End Using
        Const c_strRules As String = "SELECT r.rule_category, r.rule_name, r.rule_desc, r.rule_suffix, a.param_int_1, a.param_nvarchar_1, p.Recovery, p.AutoShrink, s.freq_type, s.freq_interval FROM sqlmanage..ET_RULES r LEFT JOIN sqlmanage..ET_ACTION a ON a.id = r.action_id AND r.rule_category <> 0 LEFT JOIN sqlmanage..ET_ACTION_PROP p ON p.id = r.action_id AND r.rule_category = 0 LEFT JOIN sqlmanage..ET_SCHEDULE s ON s.id = r.schedule_id ORDER BY r.rule_category, r.rule_name"
        Const c_strSuites As String = "SELECT suite_name, rule_category, rule_name FROM sqlmanage..ET_RULES_SUITE ORDER BY suite_name, rule_category, rule_name"
        Const c_strAlerts As String = "SELECT alert_name, rule_name, severity, alert_action, action_type FROM sqlmanage..ET_ALERTS_RULES ORDER BY alert_name"
        Dim strExpected = {Rows(m_objRepository, c_strRules), Rows(m_objRepository, c_strSuites), Rows(m_objRepository, c_strAlerts)}
        m_objRepository.Query.ExecuteNonQuery("DELETE sqlmanage..ET_ALERTS_RULES WHERE alert_name = N'ss_action_alert'")
        Assert.NotEmpty(strExpected(0))
        Assert.NotEmpty(strExpected(1))

        Using objSecond As New StandInFixture()
            Dim colSecond = LoggedInRepository(objSecond)
            Dim objSecondRepository = colSecond.SqlManageServer
            objSecondRepository.Query.ExecuteNonQuery("DELETE sqlmanage..ET_RULES DELETE sqlmanage..ET_RULES_SUITE DELETE sqlmanage..ET_ALERTS_RULES")
            s_typModule.GetProperty("Servers", Flags).SetValue(Nothing, colSecond)
            Try
                ' Both locations typed, not browsed, in the dialog as Repository > Import Information shows
                ' it: OK, its warning answered Yes, loads them, writes the notifications at once and runs
                ' the rules and suites in the action window.
                Using frm As New ezmsImportRepository()
                    Dim lstTexts As List(Of String) = Nothing
                    AddHandler frm.Shown, Sub() frm.BeginInvoke(New MethodInvoker(Sub()
                                                                                      DirectCast(Part(frm, "txtMaintenanceLocation"), TextBox).Text = strRules
                                                                                      DirectCast(Part(frm, "txtNotificationLocation"), TextBox).Text = strNotifications
                                                                                      lstTexts = Answered(Sub() DirectCast(Part(frm, "btnOk"), Button).PerformClick(), DialogResult.Yes)
                                                                                  End Sub))
                    frm.ShowDialog()
                    Assert.Single(lstTexts)
                End Using
            Finally
                s_typModule.GetProperty("Servers", Flags).SetValue(Nothing, s_colServers)
            End Try
            Assert.Equal(strExpected(0), Rows(objSecondRepository, c_strRules))
            Assert.Equal(strExpected(1), Rows(objSecondRepository, c_strSuites))
            Assert.Equal(strExpected(2), Rows(objSecondRepository, c_strAlerts))
        End Using
    End Sub


    ''' <summary>
    ''' Global Settings' backup page saves the repository's defaults; a server's own page stops at its
    ''' activation check; behind it, a server whose row says it inherits is shown linked in the tree and
    ''' its page shows the defaults.
    ''' </summary>
    <Fact>
    Public Sub GlobalBackupSettingsSaveTheDefaultsAndAnInheritingServerShowsThem()
        Using frm As New frmServerSettings()
            frm.Show()
            Try
                Dim usrDefaults = Page(frm)
                DirectCast(Part(usrDefaults, "radLocationManual"), RadioButton).Checked = True
                DirectCast(Part(usrDefaults, "txtLocationManual"), TextBox).Text = "/backups/config/"
                DirectCast(Part(usrDefaults, "chkBackupFolderDate"), CheckBox).Checked = True
                Assert.Equal({"AlneTro SQL Advanced Settings were SUCCESSFULLY saved."}, Answered(Sub() DirectCast(Part(frm, "btnSaveSettings"), Button).PerformClick()))
                Assert.Equal({"/backups/config/|True|False"}, Rows(m_objRepository, "SELECT default_backup_folder, backup_folder_date, inherit_defaults FROM sqlmanage..ET_SERVER_SETTINGS_DEFAULT"))

                Dim usrServer = ServerPage(frm, "Backup Settings", m_objManaged.Name)
                Assert.StartsWith("Activation error", Answered(Sub() Click(Part(usrServer, "chkInheritDefaultSettings"))).Single())
                Assert.Empty(Rows(m_objManaged, "SELECT * FROM sqlmanage..ET_SERVER_SETTINGS"))

                ' What SetValuesSecure writes for an inheriting server after its check.
                m_objManaged.Query.ExecuteNonQuery("INSERT INTO sqlmanage..ET_SERVER_SETTINGS (default_backup_folder, backup_folder_server, backup_folder_database, backup_folder_type, backup_folder_date, backup_expired_delete_physical, backup_expired_delete_history, inherit_defaults) VALUES (N'', 0, 0, 0, 0, 1, 0, 1)")
                frm.UpdateInherited()
                Dim treeSettings = DirectCast(Part(frm, "treeSettings"), TreeView)
                WaitFor(Function() treeSettings.Nodes("Backup Settings").Nodes(0).ImageKey = "server_linked")
                treeSettings.SelectedNode = treeSettings.Nodes("Backup Settings")
                usrServer = ServerPage(frm, "Backup Settings", m_objManaged.Name)
                Assert.True(DirectCast(Part(usrServer, "chkInheritDefaultSettings"), CheckBox).Checked)
                Assert.Equal("/backups/config/", DirectCast(Part(usrServer, "txtLocationManual"), TextBox).Text)
                Assert.True(DirectCast(Part(usrServer, "chkBackupFolderDate"), CheckBox).Checked)
            Finally
                m_objRepository.AdvancedSettings.Delete()
                m_objManaged.Query.ExecuteNonQuery("DELETE sqlmanage..ET_SERVER_SETTINGS")
            End Try
            frm.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Opened on its SNMP node, as the notification dialogs open it: the defaults are saved; a server
    ''' taking them stops at its activation check.
    ''' </summary>
    <Fact>
    Public Sub SnmpDefaultsAreSavedAndAServerTakingThemStopsAtItsActivationCheck()
        Using frm As New frmServerSettings("SNMP Server Settings")
            frm.Show()
            Try
                Dim usrDefaults = Page(frm)
                Fill(usrDefaults, "txtSnmpHost|127.0.0.1", "txtSnmpCommunity|config")
                DirectCast(Part(usrDefaults, "numSnmpPort"), NumericUpDown).Value = 1162
                Assert.Equal({"SNMP Server Settings were saved SUCCESSFULLY"}, Answered(Sub() DirectCast(Part(usrDefaults, "btnSaveSettings"), Button).PerformClick()))
                Assert.Equal({"127.0.0.1|1162|config|False"}, Rows(m_objRepository, "SELECT snmp_host_name, snmp_port, snmp_community, inherit_defaults FROM sqlmanage..ET_SNMP_SERVER_DEFAULT"))

                Dim usrServer = ServerPage(frm, "SNMP Server Settings", m_objManaged.Name)
                Assert.StartsWith("Activation error", Answered(Sub() Click(Part(usrServer, "chkInheritDefaultSettings"))).Single())
                Assert.Empty(Rows(m_objManaged, "SELECT * FROM sqlmanage..ET_SNMP_SERVER"))
            Finally
                m_objRepository.SnmpSettings.ClearValues()
            End Try
            frm.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The TSM defaults are saved with the password encrypted; the connection test runs through the
    ''' repository server's extension, which reports that no TSM server is there.
    ''' </summary>
    <Fact>
    Public Sub TsmDefaultsAreSavedAndTheirTestReportsTheServersRefusal()
        Using frm As New frmServerSettings("TSM Settings")
            frm.Show()
            Try
                Dim usrDefaults = Page(frm)
                DirectCast(Part(usrDefaults, "radServerNodeCustomName"), RadioButton).Checked = True
                Fill(usrDefaults, "txtServerNodeCustomName|CONFIGNODE", "txtServerNodePassword|secret", "txtTsmConfigurationFile|/opt/tivoli/dsm.opt")
                Assert.Equal({"TSM Settings were saved SUCCESSFULLY"}, Answered(Sub() DirectCast(Part(usrDefaults, "btnSaveSettings"), Button).PerformClick()))
                Assert.Equal({"CONFIGNODE|/opt/tivoli/dsm.opt|False"}, Rows(m_objRepository, "SELECT tsm_node, tsm_file, inherit_defaults FROM sqlmanage..ET_TSM_DEFAULT"))
                Assert.DoesNotContain("secret", Rows(m_objRepository, "SELECT tsm_password FROM sqlmanage..ET_TSM_DEFAULT").Single())
                Assert.Equal("secret", m_objRepository.TsmSettings.TsmPassword)

                Assert.Equal({"TSM is not available: the stand-in has no TSM server."}, Answered(Sub() DirectCast(Part(usrDefaults, "btnTest"), Button).PerformClick()))
            Finally
                m_objRepository.TsmSettings.ClearValues()
            End Try
            frm.Close()
        End Using
    End Sub

    Private Sub DeleteSmtpGroups(ByVal ParamArray arrGroups() As String)
        For Each objServer In {m_objRepository, m_objManaged}
            For Each strGroup In arrGroups
                If objServer.SmtpGroups(strGroup) IsNot Nothing Then objServer.SmtpGroups(strGroup).Delete()
            Next
        Next
    End Sub

    ''' <summary>
    ''' A recipient added to a new group is kept in the repository and copied to each managed server;
    ''' deleting the selected group, once confirmed, removes it from both.
    ''' </summary>
    <Fact>
    Public Sub SmtpGroupWithARecipientReachesTheManagedServersAndIsDeletedFromThem()
        Using frm As New frmServerSettings("SMTP Recipients")
            frm.Show()
            Try
                Dim usrRecipients = Page(frm)
                DirectCast(Part(usrRecipients, "btnNewSmtpGroup"), Button).PerformClick()
                Fill(usrRecipients, "txtSmtpGroupName|config group", "txtRecipientName|Ann", "txtRecipientEmail|ann@example.org")
                Assert.Empty(Answered(Sub() DirectCast(Part(usrRecipients, "btnAddRecipient"), Button).PerformClick()))
                Dim lstSmtpGroup = DirectCast(Part(usrRecipients, "lstSmtpGroup"), ListBox)
                Assert.Equal("config group", CStr(lstSmtpGroup.SelectedItem))
                Assert.Equal({"Ann|ann@example.org"}, Rows(m_objRepository, "SELECT recipient_name, recipient_addr FROM sqlmanage..ET_SMTP_RECIPIENTS_DEFAULT WHERE recipient_group = N'config group'"))
                WaitFor(Function() m_objManaged.SmtpGroups("config group") IsNot Nothing)

                Assert.Equal({"Are you sure you wish to delete all selected SMTP groups?"}, Answered(Sub() DirectCast(Part(usrRecipients, "btnDeleteSmtpGroup"), Button).PerformClick(), DialogResult.Yes))
                Assert.Null(m_objRepository.SmtpGroups("config group"))
                Assert.DoesNotContain("config group", lstSmtpGroup.Items.Cast(Of String))
                WaitFor(Function() m_objManaged.SmtpGroups("config group") Is Nothing)
            Finally
                DeleteSmtpGroups("config group")
            End Try
            frm.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A name that stands in two groups, removed from the group shown, stays in the other one, in
    ''' the repository and on the managed server.
    ''' </summary>
    <Fact>
    Public Sub RecipientRemovedFromOneGroupStaysInTheOther()
        Dim fnGroups = Function(objServer As SQLServer) objServer.SmtpGroups.Cast(Of SmtpGroupSettings).Where(Function(g) g.Recipients("removal Eve") IsNot Nothing).Select(Function(g) g.Name).ToArray()
        Using frm As New frmServerSettings("SMTP Recipients")
            Try
                For Each objServer In {m_objRepository, m_objManaged}
                    objServer.SmtpRecipients.SetRecipient("removal Eve", "eve@example.org", "removal a")
                    objServer.SmtpRecipients.SetRecipient("removal Eve", "eve@example.org", "removal b")
                Next
                frm.Show()
                Dim usrRecipients = Page(frm)
                DirectCast(Part(usrRecipients, "lstSmtpGroup"), ListBox).SelectedItem = "removal b"
                DirectCast(Part(usrRecipients, "lstRecipients"), Windows.Forms.ListView).Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(1).Text = "removal Eve").Selected = True
                Assert.Empty(Answered(Sub() DirectCast(Part(usrRecipients, "btnRemoveRecipient"), Button).PerformClick()))
                Assert.Equal({"removal a"}, fnGroups(m_objRepository))
                WaitFor(Function() Not fnGroups(m_objManaged).Contains("removal b"))
                Assert.Equal({"removal a"}, fnGroups(m_objManaged))
            Finally
                DeleteSmtpGroups("removal a", "removal b")
            End Try
            frm.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A name already in one group, added to another, reaches the managed server in that other group.
    ''' </summary>
    <Fact>
    Public Sub RecipientAddedToASecondGroupReachesTheManagedServerInIt()
        Dim strGroups = "SELECT recipient_group FROM sqlmanage..ET_SMTP_RECIPIENTS WHERE recipient_name = N'addition Bob'"
        Using frm As New frmServerSettings("SMTP Recipients")
            Try
                m_objRepository.SmtpRecipients.SetRecipient("addition Bob", "bob@example.org", "addition a")
                frm.Show()
                Dim usrRecipients = Page(frm)
                DirectCast(Part(usrRecipients, "btnNewSmtpGroup"), Button).PerformClick()
                Fill(usrRecipients, "txtSmtpGroupName|addition b", "txtRecipientName|addition Bob", "txtRecipientEmail|bob@example.org")
                Assert.Empty(Answered(Sub() DirectCast(Part(usrRecipients, "btnAddRecipient"), Button).PerformClick()))
                WaitFor(Function() Rows(m_objManaged, strGroups).Length > 0)
                Assert.Equal({"addition b"}, Rows(m_objManaged, strGroups))
            Finally
                DeleteSmtpGroups("addition a", "addition b")
            End Try
            frm.Close()
        End Using
    End Sub

    ''' <summary>
    ''' An FTP location is saved and its test button uploads a file through it: the repository
    ''' server's extension to Debian's vsftpd on loopback (BackupRestoreTests' server).
    ''' </summary>
    <Fact>
    Public Sub FtpLocationIsSavedAndItsTestUploadsAFile()
        Dim strFile = Path.Combine(m_objStandIn.Folder, "config_" & Guid.NewGuid().ToString("N") & ".txt")
        File.WriteAllText(strFile, "config FTP test")
        Dim objFtp = DirectCast(GetType(BackupRestoreTests).GetMethod("StartFtpServer", Flags).Invoke(Nothing, {Path.Combine(m_objStandIn.Folder, "config_ftp")}), Diagnostics.Process)
        Try
            Using frm As New frmServerSettings("FTP Settings & Locations")
                frm.Show()
                Dim usrFtp = Page(frm)
                DirectCast(Part(usrFtp, "btnNewFtp"), Button).PerformClick()
                Fill(usrFtp, "txtFtpLocationName|config uploads", "txtFtpServer|127.0.0.1", "txtFtpUserName|anonymous", "txtFtpPassword|config@example.org", "txtUploadFolder|up")
                Assert.Equal({"FTP Settings were SUCCESSFULLY saved."}, Answered(Sub() DirectCast(Part(usrFtp, "btnSaveFtp"), Button).PerformClick()))
                Assert.Equal("config uploads", CStr(DirectCast(Part(usrFtp, "lstFtpLocations"), ListBox).SelectedItem))

                DirectCast(Part(usrFtp, "txtTextFileUpload"), TextBox).Text = strFile
                Assert.Equal({"The file was uploaded SUCCESSFULLY to FTP location 'config uploads'."}, Answered(Sub() DirectCast(Part(usrFtp, "btnTestFtp"), Button).PerformClick()))
                frm.Close()
            End Using
            Dim objRequest = CType(Net.WebRequest.Create("ftp://127.0.0.1/up/" & Path.GetFileName(strFile)), Net.FtpWebRequest)
            objRequest.Method = Net.WebRequestMethods.Ftp.GetFileSize
            Using objResponse = objRequest.GetResponse()
                Assert.Equal(New FileInfo(strFile).Length, objResponse.ContentLength)
            End Using
        Finally
            If m_objRepository.FtpSettings("config uploads") IsNot Nothing Then m_objRepository.FtpSettings("config uploads").Delete()
            If objFtp IsNot Nothing Then objFtp.Kill() : objFtp.WaitForExit()
        End Try
    End Sub

    ''' <summary>The settings pages refuse what they cannot save or test, and say why.</summary>
    <Fact>
    Public Sub SettingsPagesRefuseIncompleteEntries()
        Using frm As New frmServerSettings()
            frm.Show()
            Dim usrBackup = Page(frm)
            DirectCast(Part(usrBackup, "radLocationManual"), RadioButton).Checked = True
            Assert.Equal({"Please supply a valid destination folder or select the AlneTro SQL automatic location"}, Answered(Sub() DirectCast(Part(frm, "btnSaveSettings"), Button).PerformClick()))
            Assert.False(m_objRepository.AdvancedSettings.HasSettings)

            Dim treeSettings = DirectCast(Part(frm, "treeSettings"), TreeView)
            treeSettings.SelectedNode = treeSettings.Nodes("SMTP Recipients")
            Dim usrRecipients = Page(frm)
            Fill(usrRecipients, "txtSmtpGroupName|config refused", "txtRecipientName|Bob", "txtRecipientEmail|bob at example.org")
            Assert.Equal({"Invalid SMTP Recipient email address"}, Answered(Sub() DirectCast(Part(usrRecipients, "btnAddRecipient"), Button).PerformClick()))
            Assert.Null(m_objRepository.SmtpGroups("config refused"))

            treeSettings.SelectedNode = treeSettings.Nodes("FTP Settings & Locations")
            Dim usrFtp = Page(frm)
            DirectCast(Part(usrFtp, "txtFtpServer"), TextBox).Text = "127.0.0.1"
            Assert.Equal({"FTP Location name is invalid", "Please select a saved FTP location to test"},
                         Answered(Sub()
                                      DirectCast(Part(usrFtp, "btnSaveFtp"), Button).PerformClick()
                                      DirectCast(Part(usrFtp, "btnTestFtp"), Button).PerformClick()
                                  End Sub))
            frm.Close()
        End Using
    End Sub

End Class
