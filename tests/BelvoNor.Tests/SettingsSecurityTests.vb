Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Console

''' <summary>
''' Global settings (the SMTP test mail), security profiles, activation keys and the export and
''' import of repository information, on stand-in servers logged in the way the console does it.
''' </summary>
<Collection("StandIn")>
Public Class SettingsSecurityTests
    Private Shared s_objLoggedIn As StandInFixture, s_colServers As SQLServerCollection
    Private Const Flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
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



    Private Shared Function Part(ByVal obj As Object, ByVal strName As String) As Object
        Dim objField = obj.GetType().GetField(strName, Flags)
        If objField IsNot Nothing Then Return objField.GetValue(obj)
        Return obj.GetType().GetProperty(strName, Flags).GetValue(obj)
    End Function

    Private Shared Function Rows(ByVal objServer As SQLServer, ByVal strSelect As String) As String()
        Return objServer.Query.GetDataSet(strSelect).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) Convert.ToString(v)))).ToArray()
    End Function

    Private Shared Function FreePort() As Integer
        Dim objListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        objListener.Start()
        FreePort = CType(objListener.LocalEndpoint, Net.IPEndPoint).Port
        objListener.Stop()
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
        intPort = FreePort()
        Dim objProcess = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("/usr/bin/python3", "-m aiosmtpd -n -l 127.0.0.1:" & intPort & " -c aiosmtpd.handlers.Mailbox """ & Path.Combine(strFolder, "box") & """") With {.UseShellExecute = False})
        Return Listening(objProcess, intPort)
    End Function

    <Fact>
    Public Sub SmtpTestMailFromAServerReachesTheSink()
        Dim strFolder = Path.Combine(m_objStandIn.Folder, "h21_mail"), intPort As Integer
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

    <Fact>
    Public Sub ActivationWindowShowsAnUnreadableKeyAsDemo()
        Dim strKept As String = m_objManaged.SQLManage.ServerDetails.ActivationKey
        ' Help > Activation asks for the contact information first when the company is not known.
        If m_objRepository.SQLManage.RepositoryDetails.CompanyName = "" Then m_objRepository.SQLManage.RepositoryDetails.CompanyName = "H21 Ltd"
        Try
            Using frm As New ezmsActivation(Nothing)
                frm.Show()
                Dim dgActivation = DirectCast(Part(frm, "dgActivation"), DataGridView)
                WaitFor(Function() DirectCast(Part(frm, "m_trdLoadValues"), Threading.Thread).ThreadState.HasFlag(Threading.ThreadState.Stopped))
                Dim objRow = dgActivation.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = m_objManaged.Name)
                Assert.StartsWith("DEMO VERSION", CStr(objRow.Cells(1).Value))

                objRow.Cells(3).Value = "not-a-key"
                Assert.Equal("DEMO VERSION (Failed to read activation key)", CStr(objRow.Cells(1).Value))
                Assert.False(m_objManaged.SQLManage.Activation.Valid)
                Assert.Equal({"not-a-key"}, Rows(m_objManaged, "SELECT activation_key FROM sqlmanage..ET_SERVER_DETAILS"))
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
        objOperator.ADGroupName = "h21 operators"
        ' The group the directory reports for the current user.
        m_objRepository.AD.CurrentUser.GroupsMembership("h21 operators") = "h21 operators"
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
            m_objRepository.AD.CurrentUser.GroupsMembership.Remove("h21 operators")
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
            "include " & Path.Combine(strFolder, "ad.schema"), "modulepath /usr/lib/ldap", "moduleload back_mdb", "database mdb", "suffix ""dc=h21,dc=test""",
            "rootdn ""cn=admin,dc=h21,dc=test""", "rootpw secret", "directory " & Path.Combine(strFolder, "db")})
        Dim lstLdif As New List(Of String) From {"dn: dc=h21,dc=test", "objectClass: dcObject", "objectClass: organization", "o: h21", "dc: h21", ""}
        For Each strUser In {"dba1|SQL Admins", "op2|SQL Operators"}
            Dim strParts = strUser.Split("|"c)
            lstLdif.AddRange({"dn: cn=" & strParts(0) & ",dc=h21,dc=test", "objectClass: inetOrgPerson", "objectClass: user", "cn: " & strParts(0), "sn: " & strParts(0),
                              "sAMAccountName: " & strParts(0), "memberOf: cn=" & strParts(1) & ",dc=h21,dc=test", ""})
        Next
        File.WriteAllLines(Path.Combine(strFolder, "data.ldif"), lstLdif)
        Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("/usr/sbin/slapadd", "-f """ & Path.Combine(strFolder, "slapd.conf") & """ -l """ & Path.Combine(strFolder, "data.ldif") & """") With {.UseShellExecute = False}).WaitForExit()
        intPort = FreePort()
        Dim objProcess = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("/usr/sbin/slapd", "-d 0 -f """ & Path.Combine(strFolder, "slapd.conf") & """ -h ldap://127.0.0.1:" & intPort & "/") With {.UseShellExecute = False})
        Return Listening(objProcess, intPort)
    End Function

    <Fact>
    Public Sub DirectoryConnectionListsTheLdapUsersAndShowsAUsersGroups()
        Dim intPort As Integer
        Dim objLdap = StartLdapServer(Path.Combine(m_objStandIn.Folder, "h21_ldap"), intPort)
        Dim objSettings = DirectCast(GetType(frmEntMainPage).Assembly.GetType("BelvoNor.Pro.Console.My.MySettings").GetProperty("Default", Flags).GetValue(Nothing), Configuration.ApplicationSettingsBase)
        Try
            ' The connection the dialog saves: an LDAP root, a user and a password.
            objSettings("ADRootPath") = "LDAP://127.0.0.1:" & intPort & "/DC=h21,DC=test"
            objSettings("ADUserName") = "cn=admin,dc=h21,dc=test"
            objSettings("ADPassword") = "secret"
            Using frm As New ezmsADConnectionSettings()
                Dim cmbSelectUser = DirectCast(Part(frm, "cmbSelectUser"), ComboBox)
                WaitFor(Function() cmbSelectUser.Items.Count = 2)
                Assert.Equal({"dba1", "op2"}, cmbSelectUser.Items.Cast(Of String))
                cmbSelectUser.Text = "op2"
                GetType(ezmsADConnectionSettings).GetMethod("btnShowGroups_Click", Flags).Invoke(frm, {Nothing, EventArgs.Empty})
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
        Dim strRules = Path.Combine(m_objStandIn.Folder, "h21_rules.xml"), strNotifications = Path.Combine(m_objStandIn.Folder, "h21_notifications.xml")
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
        Const c_strAlerts As String = "SELECT alert_name, rule_name, severity FROM sqlmanage..ET_ALERTS_RULES ORDER BY alert_name"
        Dim strExpected = {Rows(m_objRepository, c_strRules), Rows(m_objRepository, c_strSuites), Rows(m_objRepository, c_strAlerts)}
        Assert.NotEmpty(strExpected(0))
        Assert.NotEmpty(strExpected(1))

        Using objSecond As New StandInFixture()
            Dim colSecond = LoggedInRepository(objSecond)
            Dim objSecondRepository = colSecond.SqlManageServer
            objSecondRepository.Query.ExecuteNonQuery("DELETE sqlmanage..ET_RULES DELETE sqlmanage..ET_RULES_SUITE DELETE sqlmanage..ET_ALERTS_RULES")
            s_typModule.GetProperty("Servers", Flags).SetValue(Nothing, colSecond)
            Try
                ' What OK runs after its warning is answered Yes: the notifications are written at once,
                ' the rules and suites queued for the action window.
                Using frm As New ezmsImportRepository()
                    frm.XmlDocRules.Load(strRules)
                    frm.XmlDocNotification.Load(strNotifications)
                    GetType(ezmsImportRepository).GetMethod("ImportMaintanceRule", Flags).Invoke(frm, Nothing)
                    GetType(ezmsImportRepository).GetMethod("ImportNotification", Flags).Invoke(frm, Nothing)
                    Using frmAction As New DynamicActionForm(DirectCast(Part(frm, "m_colActions"), DynamicActionMethodCollection))
                        RunAction(frmAction)
                        Assert.True(frmAction.ExecutionStatus)
                    End Using
                End Using
            Finally
                s_typModule.GetProperty("Servers", Flags).SetValue(Nothing, s_colServers)
            End Try
            Assert.Equal(strExpected(0), Rows(objSecondRepository, c_strRules))
            Assert.Equal(strExpected(1), Rows(objSecondRepository, c_strSuites))
            Assert.Equal(strExpected(2), Rows(objSecondRepository, c_strAlerts))
        End Using
    End Sub

End Class
