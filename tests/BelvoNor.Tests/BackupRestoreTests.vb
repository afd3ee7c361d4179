Imports System.IO
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Console

''' <summary>
''' Backup, restore and DRP rules on stand-in servers logged in the way the console does it. These
''' jobs are activation-gated and no key is made: each test sees the check refuse, then sends what
''' the program sends once the check lets it through.
''' </summary>
<Collection("StandIn")>
Public Class BackupRestoreTests
    Implements IDisposable
    Private Shared s_objLoggedIn As StandInFixture, s_colServers As SQLServerCollection
    Private ReadOnly m_objStandIn As StandInFixture
    Private ReadOnly m_objSource As SQLServer, m_objDestination As SQLServer

    Public Sub New(ByVal objStandIn As StandInFixture)
        SyncLock GetType(BackupRestoreTests)
            If s_objLoggedIn IsNot objStandIn Then
                Dim objAD As New ADirectory("", "", "")
                s_colServers = New SQLServerCollection(objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, objAD)
                Assert.True(New clsActionLogin(s_colServers.SqlManageServer).Login(Nothing))
                For Each intInstance In {1, 2}
                    s_colServers.Add(objStandIn.ServerName(intInstance), True, StandInFixture.Login, StandInFixture.Password, False, "", objAD)
                    Assert.True(New clsActionLogin(s_colServers(objStandIn.ServerName(intInstance))).Login(Nothing))
                Next
                s_objLoggedIn = objStandIn
            End If
            m_objStandIn = objStandIn
            m_objSource = s_colServers(objStandIn.ServerName(1))
            m_objDestination = s_colServers(objStandIn.ServerName(2))
        End SyncLock
    End Sub

    ''' <summary>Each test's databases go again, so the shared stand-in keeps few of them open.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each objServer In {m_objSource, m_objDestination}
            For Each objRow As DataRow In objServer.Query.ExecuteDataSelect("SELECT name FROM master..sysdatabases WHERE name LIKE N'br_%'").Rows
                objServer.Query.ExecuteNonQuery("DROP DATABASE [" & CStr(objRow(0)) & "]")
            Next
        Next
    End Sub

    ''' <summary>A database on the source server with three rows in one table.</summary>
    Private Function SourceDatabase(ByVal strName As String) As Database
        m_objSource.Query.ExecuteNonQuery("CREATE DATABASE [" & strName & "]")
        m_objSource.Query.ExecuteNonQuery("CREATE TABLE [" & strName & "]..orders (id int, item nvarchar(20))")
        m_objSource.Query.ExecuteNonQuery("INSERT INTO [" & strName & "]..orders VALUES (1, N'one') INSERT INTO [" & strName & "]..orders VALUES (2, N'two') INSERT INTO [" & strName & "]..orders VALUES (3, N'three')")
        Return CType(m_objSource.Databases.Item(strName), Database)
    End Function

    Private Shared Function Rows(ByVal objServer As SQLServer, ByVal strDatabase As String) As String
        Return String.Join(";", objServer.Query.ExecuteDataSelect("SELECT id, item FROM [" & strDatabase & "]..orders ORDER BY id").Rows.Cast(Of DataRow).Select(Function(r) r(0) & "=" & r(1)))
    End Function

    ''' <summary>
    ''' frmActionDbBackup's DoBackup and frmActionRestore's RestoreCommand refuse without a key; behind
    ''' the check, the backup they send lands in the folder chosen and in the copy target, and the
    ''' restore under a new name holds the same rows.
    ''' </summary>
    <Fact>
    Public Sub BackupRestoredUnderANewNameHoldsTheSameRows()
        Dim objDatabase As Database = SourceDatabase("br_sales")
        Dim strFolder = Path.Combine(m_objStandIn.Folder, "br_backups"), strCopy = Path.Combine(m_objStandIn.Folder, "br_copies") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(strCopy)

        Assert.StartsWith("Activation error", Assert.ThrowsAny(Of Exception)(Sub() objDatabase.DoBackup(DatabaseBASE.BackupTypeEnum.D, strFolder, 0, "", "", strCopy, True, 0, 0, 0, 0, Nothing, "", 1, DatabaseBASE.BackupToEnum.VirtualDeviceDisk, "", False)).Message)
        Assert.StartsWith("Activation error", Assert.ThrowsAny(Of Exception)(Function() m_objSource.RestoreCommand("", DatabaseBASE.RestoreTypeEnum.DATABASE, "x.bak", False, False, "", 1, "br_sales_copy", "", "", Date.MinValue, True)).Message)
        Assert.False(Directory.Exists(strFolder))

        ' What DoBackup sends after its check.
        m_objSource.Query.ExecuteNonQuery(objDatabase.BackupCommand(DatabaseBASE.BackupTypeEnum.D, strFolder, 0, "", "", strCopy, True, 0, 0, 0, 0, "", 1, DatabaseBASE.BackupToEnum.VirtualDeviceDisk, "", False), 600, "", Nothing)
        Dim strFile = Path.Combine(strFolder, "br_sales_D.bak")
        Assert.True(File.Exists(strFile))
        Assert.True(File.Exists(Path.Combine(strCopy, "br_sales_D.bak")))

        ' What RestoreCommand builds after its check, as frmActionRestore runs it for a new database.
        m_objSource.Query.ExecuteNonQuery("EXEC sqlmanage..EP_VDI_RESTORE @DATABASE_NAME = N'', @BACKUP_TYPE = N'D', @FILENAME = N'" & strFile & "', @KEEPOPEN = 0, @COMPRESSED = 0, @ENCRYPTION_KEY = NULL, @FILE = 1, " &
                                          "@NEW_DATABASE_NAME = N'br_sales_copy', @NEW_DATABASE_DATA_LOC = NULL, @NEW_DATABASE_LOG_LOC = NULL, @STOPAT = NULL, @SHOW_PROGRESS = 1", 600, "", Nothing)

        Assert.Equal("1=one;2=two;3=three", Rows(m_objSource, "br_sales_copy"))
        Assert.Equal(DatabasePropertiesBASE.StatusEnum.ONLINE, CType(m_objSource.Databases.Item("br_sales_copy"), Database).Properties.Status)
    End Sub

    ''' <summary>A restore of a file with no name shows a failed step and ends as failed.</summary>
    <Fact>
    Public Sub RestoreWithoutAFileNameShowsAFailedStep()
        Using frm As New frmActionRestore(frmActionRestore.RestoreFromTypeEnum.Data, m_objSource.Name, m_objSource.Name, "br_none", "br_none", True, "", 0, Date.MinValue, 0, "", "", False, "", 0, False, False)
            RunAction(frm)
            Assert.False(frm.ExecutionStatus)
        End Using
    End Sub

    ''' <summary>
    ''' The point-in-time chain as frmActionRestore runs it behind the check: the full backup and the
    ''' log restored open (NORECOVERY) under a new name, the last log up to the chosen time; the
    ''' unfinished restore is closed by the database's CloseUnfinishedRestore, which refuses without a
    ''' key, and the database then holds the rows of the log.
    ''' </summary>
    <Fact>
    Public Sub PointInTimeChainClosedByCloseUnfinishedRestoreHoldsTheLogsRows()
        Dim objDatabase As Database = SourceDatabase("br_chain")
        Dim strFolder = Path.Combine(m_objStandIn.Folder, "br_chain_backups")
        m_objSource.Query.ExecuteNonQuery(objDatabase.BackupCommand(DatabaseBASE.BackupTypeEnum.D, strFolder, 0, "", "", "", False, 0, 0, 0, 0, "", 1, DatabaseBASE.BackupToEnum.VirtualDeviceDisk, "", False), 600, "", Nothing)
        m_objSource.Query.ExecuteNonQuery("INSERT INTO br_chain..orders VALUES (4, N'four')")
        m_objSource.Query.ExecuteNonQuery(objDatabase.BackupCommand(DatabaseBASE.BackupTypeEnum.L, strFolder, 0, "", "", "", False, 0, 0, 0, 0, "", 1, DatabaseBASE.BackupToEnum.VirtualDeviceDisk, "", False), 600, "", Nothing)
        Dim dtmLogEnd As Date = CDate(m_objSource.Query.ExecuteScalar("SELECT MAX(backup_finish_date) FROM msdb..backupset WHERE database_name = N'br_chain' AND type = 'L'"))

        For Each strStep In {"@DATABASE_NAME = N'', @BACKUP_TYPE = N'D', @FILENAME = N'" & Path.Combine(strFolder, "br_chain_D.bak") & "', @NEW_DATABASE_NAME = N'br_chain_copy', @STOPAT = NULL",
                             "@DATABASE_NAME = N'br_chain_copy', @BACKUP_TYPE = N'L', @FILENAME = N'" & Path.Combine(strFolder, "br_chain_L.bak") & "', @NEW_DATABASE_NAME = NULL, @STOPAT = N'" & DateTimeToDbDate(dtmLogEnd.AddSeconds(1)) & "'"}
            m_objSource.Query.ExecuteNonQuery("EXEC sqlmanage..EP_VDI_RESTORE " & strStep & ", @KEEPOPEN = 1, @COMPRESSED = 0, @ENCRYPTION_KEY = NULL, @FILE = 1, @NEW_DATABASE_DATA_LOC = NULL, @NEW_DATABASE_LOG_LOC = NULL, @SHOW_PROGRESS = 1", 600, "", Nothing)
        Next
        Assert.Equal("RESTORING", m_objSource.Query.ExecuteScalar("SELECT DATABASEPROPERTYEX(N'br_chain_copy', 'Status')"))

        Dim objCopy As Database = CType(m_objSource.Databases.Item("br_chain_copy"), Database)
        Assert.StartsWith("Activation key is invalid", Assert.ThrowsAny(Of Exception)(Sub() objCopy.CloseUnfinishedRestore()).Message)
        ' What DatabaseBASE.CloseUnfinishedRestore sends after the check.
        m_objSource.Query.ExecuteNonQuery("RESTORE DATABASE [br_chain_copy] WITH RECOVERY", 240, "", Nothing)

        Assert.Equal("1=one;2=two;3=three;4=four", Rows(m_objSource, "br_chain_copy"))
    End Sub

    ''' <summary>
    ''' An encrypted backup (.bake) shows its content (frmActionBackupVerify, the restore wizard's
    ''' View File Content) and is restored only with the key typed in dlgRestoreDecrypt, which goes
    ''' to the server through the extension's EncryptKey.
    ''' </summary>
    <Fact>
    Public Sub EncryptedBackupShowsItsContentAndRestoresOnlyWithItsKey()
        Dim objDatabase As Database = SourceDatabase("br_secret")
        Dim strFolder = Path.Combine(m_objStandIn.Folder, "br_secret_backups"), strFile = Path.Combine(strFolder, "br_secret_D.bake")
        m_objSource.Query.ExecuteNonQuery(objDatabase.BackupCommand(DatabaseBASE.BackupTypeEnum.D, strFolder, 0, m_objSource.Extended.EncryptKey("s3cret"), "", "", False, 0, 0, 0, 0, "", 1, DatabaseBASE.BackupToEnum.VirtualDeviceDisk, "", False), 600, "", Nothing)
        Assert.True(New BackupFile(m_objSource, strFile).IsEncrypted)

        Assert.Equal("br_secret", m_objSource.BackupFileHeader(strFile, False, m_objSource.Extended.EncryptKey("s3cret"), 1)(0).DatabaseName)

        ' What RestoreCommand builds after its check, with the key frmActionRestore encrypts.
        Dim strRestore = "EXEC sqlmanage..EP_VDI_RESTORE @DATABASE_NAME = N'', @BACKUP_TYPE = N'D', @FILENAME = N'" & strFile & "', @KEEPOPEN = 0, @COMPRESSED = 0, @ENCRYPTION_KEY = N'{0}', " &
                         "@FILE = 1, @NEW_DATABASE_NAME = N'br_secret_copy', @NEW_DATABASE_DATA_LOC = NULL, @NEW_DATABASE_LOG_LOC = NULL, @STOPAT = NULL, @SHOW_PROGRESS = 1"
        Assert.Contains("password", Assert.ThrowsAny(Of Exception)(Sub() m_objSource.Query.ExecuteNonQuery(String.Format(strRestore, m_objSource.Extended.EncryptKey("guess")), 600, "", Nothing)).Message)
        m_objSource.Query.ExecuteNonQuery(String.Format(strRestore, m_objSource.Extended.EncryptKey("s3cret")), 600, "", Nothing)
        Assert.Equal("1=one;2=two;3=three", Rows(m_objSource, "br_secret_copy"))

        ' The key prompt closed from its title bar with no key typed stops the restore.
        Using dlg As New dlgRestoreDecrypt("")
            dlg.Show()
            dlg.Close()
            Assert.True(dlg.Aborted)
        End Using
    End Sub

    ''' <summary>
    ''' A PULL rule made as the DRP wizard's values are saved: DrpRule.AttachJob refuses on an
    ''' unactivated destination; behind the check, the job it makes there restores the source's
    ''' backup under the rule's suffix.
    ''' </summary>
    <Fact>
    Public Sub DrpPullJobCopiesTheBackupToTheDestinationServer()
        Dim objDatabase As Database = SourceDatabase("br_drp")
        Dim strFolder = Path.Combine(m_objStandIn.Folder, "br_drp_backups")
        m_objSource.Query.ExecuteNonQuery(objDatabase.BackupCommand(DatabaseBASE.BackupTypeEnum.D, strFolder, 0, "", "", "", False, 0, 0, 0, 0, "", 1, DatabaseBASE.BackupToEnum.VirtualDeviceDisk, "", True), 600, "", Nothing)

        Dim colRules As DrpRuleCollection = s_colServers.SqlManageServer.SQLManage.DrpRules
        colRules.AddNew("br nightly", True, m_objSource.Name, "_dr", DrpRule.DrpTypeEnum.PULL, DrpRule.DrpBackupTypeEnum.DATA, DrpRule.DrpPushBackupTypeEnum.ExistingOnly, "", 1, False, 4, 1, 1, 0, 0, 0, 20260101, 99991231, 10000, 235959)
        Dim objRule As DrpRule = s_colServers.SqlManageServer.SQLManage.DrpRules.ByName("br nightly")
        objRule.SourceDatabases.AddNew("br_drp", strFolder, strFolder, strFolder)
        objRule.DestinationServers.AddNew(m_objDestination.Name)

        Assert.StartsWith("Activation error", Assert.ThrowsAny(Of Exception)(Sub() objRule.AttachJob()).Message)
        Assert.False(m_objDestination.Agent.IsJobExists(objRule.JobName))

        ' The job AttachJob makes on the destination once the check lets it through, started as
        ' StartJobSecure starts it.
        m_objDestination.Agent.SqlJobs.AddJobSecure(objRule.JobName, True, objRule.JobDescription, objRule.JobCategory, "", 1)
        m_objDestination.Agent.SqlJobs.Job(objRule.JobName).Steps.AddStepSecure(objRule.StepName("br_drp", m_objDestination.Name), SqlJobStep.StepSubSystemEnum.TSQL,
            objRule.StepCommand("br_drp", objDatabase.CompatibilityLevel, strFolder, strFolder, strFolder), SqlJobStep.OnStepActionEnum.GoToNextStep, 0, SqlJobStep.OnStepActionEnum.GoToNextStep, 0, "master", "", 0, 0, 0)
        m_objDestination.Query.ExecuteNonQuery("EXEC msdb..sp_start_job @job_name = N'" & objRule.JobName & "'", 60, "", Nothing)
        Dim started = Now
        Do
            Threading.Thread.Sleep(200)
        Loop Until m_objDestination.Agent.SqlJobs.Job(objRule.JobName).LastRunOutcome <> SqlJob.SqlJobLastRunOutcomeEnum.Unknown OrElse (Now - started).TotalSeconds > 30

        Assert.Equal(SqlJob.SqlJobLastRunOutcomeEnum.Succeeded, m_objDestination.Agent.SqlJobs.Job(objRule.JobName).LastRunOutcome)
        Assert.Equal("1=one;2=two;3=three", Rows(m_objDestination, "br_drp_dr"))
        Assert.Equal("BelvoNor DRP job for copy database br_drp from server " & m_objSource.Name & " to server " & m_objDestination.Name, objRule.JobDescription)
    End Sub

    ''' <summary>
    ''' The FTP location is refused on an unactivated server; behind the check, the backup that
    ''' frmActionDbBackup runs reports its progress to the dialog's handler and reaches the location
    ''' (vsftpd on loopback, port 21 as EP_VDI_BACKUP sends it).
    ''' </summary>
    <Fact>
    Public Sub BackupShowsItsProgressAndReachesTheFtpLocation()
        Dim objDatabase As Database = SourceDatabase("br_ftp")
        Assert.StartsWith("Activation error", Assert.ThrowsAny(Of Exception)(Sub() m_objSource.FtpSettings.SetFtp("br uploads", "127.0.0.1", "up", "anonymous", "backup@example.org")).Message)
        ' What SetFtpSecure writes after its check.
        m_objSource.Query.ExecuteNonQuery("INSERT INTO sqlmanage..ET_FTP (location_name, ftp_server, upload_folder, ftp_username, ftp_password) VALUES (N'br uploads', N'127.0.0.1', N'up', N'" &
                                          m_objSource.Extended.Encrypt("anonymous", FtpEncryptionKey) & "', N'" & m_objSource.Extended.Encrypt("backup@example.org", FtpEncryptionKey) & "')")
        Dim objFtp As Diagnostics.Process = StartFtpServer(Path.Combine(m_objStandIn.Folder, "br_ftp"))
        Try
            Dim colMessages As New List(Of String), strFolder = Path.Combine(m_objStandIn.Folder, "br_ftp_backups")
            m_objSource.Query.ExecuteNonQuery(objDatabase.BackupCommand(DatabaseBASE.BackupTypeEnum.D, strFolder, 0, "", "br uploads", "", True, 0, 0, 0, 0, "", 1, DatabaseBASE.BackupToEnum.VirtualDeviceDisk, "", False), 600, "",
                                              New QueryHandler(Sub(sender, e) colMessages.Add(e.Message), Nothing))

            Assert.Contains("100 percent processed.", colMessages)
            Dim objRequest = CType(Net.WebRequest.Create("ftp://127.0.0.1/up/br_ftp_D.bak"), Net.FtpWebRequest)
            objRequest.Method = Net.WebRequestMethods.Ftp.GetFileSize
            objRequest.Credentials = New Net.NetworkCredential("anonymous", "test@example.org")
            Using objResponse = objRequest.GetResponse()
                Assert.Equal(New FileInfo(Path.Combine(strFolder, "br_ftp_D.bak")).Length, objResponse.ContentLength)
            End Using
        Finally
            If objFtp IsNot Nothing Then objFtp.Kill() : objFtp.WaitForExit()
        End Try
    End Sub

    ''' <summary>
    ''' The immediate backup wizard's Settings, which Summary shows and usrTreeServer's backup handlers
    ''' hand to frmActionDbBackup, keep a manual location, copy location and FTP target only while
    ''' their option is on: turned off again, none is handed on.
    ''' </summary>
    <Fact>
    Public Sub BackupWizardHandsOnNoLocationWhoseOptionIsTurnedOff()
        Using frmWizard As New ezmsBackupDatabaseWizard
            Dim cmbFtp = DirectCast(Part(frmWizard, "cmbBackupLocationFtp"), Windows.Forms.ComboBox)
            cmbFtp.Items.Add("br uploads")
            cmbFtp.SelectedIndex = 0
            DirectCast(Part(frmWizard, "txtBackupLocation"), Windows.Forms.TextBox).Text = "C:\br_backups"
            DirectCast(Part(frmWizard, "txtBackupLocationCopy"), Windows.Forms.TextBox).Text = "C:\br_copies"
            For Each bolOn In {True, False}
                DirectCast(Part(frmWizard, "radBackupLocationManual"), Windows.Forms.RadioButton).Checked = bolOn
                DirectCast(Part(frmWizard, "radBackupLocationDefault"), Windows.Forms.RadioButton).Checked = Not bolOn
                DirectCast(Part(frmWizard, "chkBackupLocationCopy"), Windows.Forms.CheckBox).Checked = bolOn
                DirectCast(Part(frmWizard, "chkBackupLocationFtp"), Windows.Forms.CheckBox).Checked = bolOn
                Dim objSettings = frmWizard.Settings
                Assert.Equal(If(bolOn, {"C:\br_backups", "C:\br_copies", "br uploads"}, {"", "", ""}), {objSettings.Destination, objSettings.CopyTo, objSettings.FTPSettings})
            Next
        End Using
    End Sub

    ''' <summary>The immediate backup wizard's Summary opened with encryption on and no key shows the failure and the wizard stays.</summary>
    <Fact>
    Public Sub BackupWizardSummaryWithEncryptionAndNoKeyStaysOpen()
        GetType(frmEntMainPage).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule").GetProperty("Servers", Flags).SetValue(Nothing, s_colServers)
        Using frmWizard As New ezmsBackupDatabaseWizard, tmr As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler tmr.Tick, Sub() Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList().ForEach(Sub(f) f.Close())
            tmr.Start()
            DirectCast(Part(frmWizard, "radBackupVirtualDevice"), Windows.Forms.RadioButton).Checked = True
            DirectCast(Part(frmWizard, "chkUseEncryption"), Windows.Forms.CheckBox).Checked = True
            frmWizard.Show()
            DirectCast(Part(frmWizard, "tabControl1"), Windows.Forms.TabControl).SelectedIndex = 2
            Assert.True(frmWizard.Visible)
        End Using
    End Sub

    ''' <summary>
    ''' The restore-as-new-database wizard opened on the destination server (the tree's server menu), with
    ''' the source server and database chosen in its boxes: the backup row picked from the history it
    ''' lists is that database's on that server.
    ''' </summary>
    <Fact>
    Public Sub NewDatabaseWizardTakesThePickedBackupFromTheChosenSource()
        Dim objDatabase As Database = SourceDatabase("br_origin")
        m_objSource.Query.ExecuteNonQuery(objDatabase.BackupCommand(DatabaseBASE.BackupTypeEnum.D, Path.Combine(m_objStandIn.Folder, "br_origin_backups"), 0, "", "", "", False, 0, 0, 0, 0, "", 1, DatabaseBASE.BackupToEnum.VirtualDeviceDisk, "", False), 600, "", Nothing)
        Dim typModule = GetType(frmEntMainPage).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule")
        typModule.GetProperty("Servers", Flags).SetValue(Nothing, s_colServers)
        WithConsoleTree(Function(objTree)
                            objTree.SetSelection(m_objDestination.ServerGroupName, m_objDestination.Name)
                            Return objTree.SelectedItems.Count = 1
                        End Function,
            Sub(objTree)
                Using frmWizard As New ezmsRestoreDatabaseWizard(objTree.SelectedItems(0), DatabaseBASE.RestoreWizardTypeEnum.NewRegister)
                    frmWizard.InitPages()
                    frmWizard.Show()
                    DirectCast(Part(frmWizard, "cmbRestoreFromServerName"), Windows.Forms.ComboBox).SelectedItem = m_objSource.Name
                    DirectCast(Part(frmWizard, "cmbRestoreFromDatabaseName"), Windows.Forms.ComboBox).SelectedItem = "br_origin"
                    Dim lstHistory = DirectCast(Part(frmWizard, "UsrMcDbBackup1"), usrMcDbBackup).lstSelectedItem()
                    WaitFor(Function() lstHistory.Items.Count = 1, "history")
                    DirectCast(Part(frmWizard, "tabControl1"), Windows.Forms.TabControl).SelectedTab = DirectCast(Part(frmWizard, "tabBackUpSelection"), Windows.Forms.TabPage)
                    lstHistory.Items(0).Selected = True

                    Dim objHistory As BackupHistory = frmWizard.Settings.SelectedBackupHistory
                    Assert.Equal("br_origin", objHistory.DatabaseName)
                    Assert.Same(m_objSource, GetType(BackupHistory).GetField("m_objServer", Flags).GetValue(objHistory))
                End Using
            End Sub)
    End Sub

    ''' <summary>
    ''' Deleting a backup's history (the Management Center's backup panel) refuses without a key;
    ''' behind the check, SQLServerBASE's DeleteBackupHistory on a server that reports SQL Server
    ''' 2008 takes the set's file group rows (written from 2005 on) with the rest of its history.
    ''' </summary>
    <Fact>
    Public Sub BackupHistoryDeletedOnSqlServer2008TakesItsFileGroupRows()
        Dim objDatabase As Database = SourceDatabase("br_history")
        m_objSource.Query.ExecuteNonQuery(objDatabase.BackupCommand(DatabaseBASE.BackupTypeEnum.D, Path.Combine(m_objStandIn.Folder, "br_history_backups"), 0, "", "", "", False, 0, 0, 0, 0, "", 1, DatabaseBASE.BackupToEnum.VirtualDeviceDisk, "", False), 600, "", Nothing)
        Dim objRow As DataRow = m_objSource.Query.ExecuteDataSelect("SELECT backup_set_id, media_set_id FROM msdb..backupset WHERE database_name = N'br_history'").Rows(0)
        m_objSource.Query.ExecuteNonQuery("INSERT INTO msdb..backupfilegroup (backup_set_id, name, filegroup_id, type) VALUES (" & CInt(objRow(0)) & ", N'PRIMARY', 1, 'FG')")
        Assert.StartsWith("Activation error", Assert.ThrowsAny(Of Exception)(Sub() m_objSource.DeleteBackupHistory(CInt(objRow(1)))).Message)

        ' What SQLServer.DeleteBackupHistory runs after its check, on a server whose product version is 10.50.
        Dim objServer As New SQLServerBASE(m_objSource.Name, True, StandInFixture.Login, StandInFixture.Password, False, True, False, False, False, "")
        GetType(SQLServerBASE).GetField("m_strProductVersion", Flags).SetValue(objServer, "10.50.1600.1")
        GetType(SQLServerBASE).GetField("m_bolProductVersionCache", Flags).SetValue(objServer, True)
        objServer.DeleteBackupHistory(CInt(objRow(1)))

        Assert.Equal(0, CInt(m_objSource.Query.ExecuteScalar("SELECT (SELECT COUNT(*) FROM msdb..backupfilegroup WHERE backup_set_id = " & CInt(objRow(0)) & ") + (SELECT COUNT(*) FROM msdb..backupset WHERE media_set_id = " & CInt(objRow(1)) & ")")))
    End Sub

    ''' <summary>
    ''' Debian's vsftpd on 127.0.0.1:21 taking anonymous uploads into &lt;folder&gt;/up, installed when
    ''' missing; Nothing when one already listens there.
    ''' </summary>
    Private Shared Function StartFtpServer(ByVal strFolder As String) As Diagnostics.Process
        Try
            Using c As New Net.Sockets.TcpClient("127.0.0.1", 21) : End Using
            Return Nothing
        Catch ex As Net.Sockets.SocketException
        End Try
        If Not File.Exists("/usr/sbin/vsftpd") Then
            Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("sh", "-c ""apt-get update -qq; DEBIAN_FRONTEND=noninteractive apt-get install -y -qq vsftpd""") With {.UseShellExecute = False}).WaitForExit()
        End If
        Directory.CreateDirectory(Path.Combine(strFolder, "up"))
        Diagnostics.Process.Start("chown", "ftp """ & Path.Combine(strFolder, "up") & """").WaitForExit()
        Diagnostics.Process.Start("chmod", "555 """ & strFolder & """").WaitForExit()
        Directory.CreateDirectory("/var/run/vsftpd/empty")
        File.WriteAllLines(strFolder & ".conf", {"listen=YES", "listen_address=127.0.0.1", "listen_port=21", "background=NO", "anonymous_enable=YES", "no_anon_password=YES",
                                                 "anon_root=" & strFolder, "write_enable=YES", "anon_upload_enable=YES", "anon_umask=022", "local_enable=NO", "seccomp_sandbox=NO",
                                                 "secure_chroot_dir=/var/run/vsftpd/empty"})
        Dim objProcess = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("/usr/sbin/vsftpd", """" & strFolder & ".conf""") With {.UseShellExecute = False})
        Dim started = Now
        Do
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", 21) : End Using
                Return objProcess
            Catch ex As Net.Sockets.SocketException
                If (Now - started).TotalSeconds > 10 OrElse objProcess.HasExited Then Throw New InvalidOperationException("vsftpd did not start")
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Function

End Class
