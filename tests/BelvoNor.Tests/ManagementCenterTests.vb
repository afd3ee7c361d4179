Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Console

''' <summary>
''' The Management Center pages (frmMgmCenterServer, frmMgmCenterDatabase) and their panels, on a stand-in
''' server logged in by the console's clsActionLogin: the panels run as forms under Xvfb, loaded for the
''' selected server or database, and their context menus' own handlers answer their dialogs; a few jobs
''' go through the engine calls the panels make.
''' </summary>
<Collection("StandIn")>
Public Class ManagementCenterTests
    Implements IDisposable
    Private Shared s_objLoggedIn As StandInFixture, s_colServers As SQLServerCollection
    Private ReadOnly m_objStandIn As StandInFixture
    Private ReadOnly m_objServer As SQLServer
    Private m_strDatabaseName As String

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objStandIn = objStandIn
        SyncLock GetType(ManagementCenterTests)
            If s_objLoggedIn IsNot objStandIn Then
                Dim objAD As New ADirectory("", "", "")
                s_colServers = New SQLServerCollection(objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, objAD)
                Assert.True(New clsActionLogin(s_colServers.SqlManageServer).Login(Nothing))
                s_colServers.Add(objStandIn.ServerName(1), True, StandInFixture.Login, StandInFixture.Password, False, "", objAD)
                Assert.True(New clsActionLogin(s_colServers(objStandIn.ServerName(1))).Login(Nothing))
                ' The repository listed too: the activation check lets it through.
                s_colServers.Add(s_colServers.SqlManageServer)
                s_objLoggedIn = objStandIn
            End If
        End SyncLock
        m_objServer = s_colServers(objStandIn.ServerName(1))
        ' The console's global server collection, which the panels read.
        GetType(frmMgmCenterServer).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule").GetProperty("Servers", Flags).SetValue(Nothing, s_colServers)
    End Sub

    ''' <summary>A database of its own for a test, made fresh (and dropped when the test ends: the stand-in holds only a few at once).</summary>
    Private Function NewDatabase(ByVal strName As String) As Database
        m_strDatabaseName = strName
        m_objServer.Query.ExecuteNonQuery("IF DB_ID(N'" & strName & "') IS NOT NULL DROP DATABASE [" & strName & "] CREATE DATABASE [" & strName & "]")
        m_objServer.Query.ExecuteNonQuery("CREATE TABLE [" & strName & "]..t (id int PRIMARY KEY, v nvarchar(20))")
        Return m_objServer.Databases(strName)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_strDatabaseName IsNot Nothing Then m_objServer.Query.ExecuteNonQuery("ALTER DATABASE [" & m_strDatabaseName & "] SET SINGLE_USER WITH ROLLBACK IMMEDIATE DROP DATABASE [" & m_strDatabaseName & "]")
    End Sub

    ''' <summary>A session of another program, using the database.</summary>
    Private Function Session(ByVal strDatabaseName As String) As SqlClient.SqlConnection
        Dim objConnection As New SqlClient.SqlConnection(m_objStandIn.ConnectionString(1) & "Database=" & strDatabaseName & "; Pooling=false")
        objConnection.Open()
        Return objConnection
    End Function

    Private Shared Function Spid(ByVal objConnection As SqlClient.SqlConnection) As Integer
        Using objCommand = objConnection.CreateCommand()
            objCommand.CommandText = "SELECT @@SPID"
            Return CInt(objCommand.ExecuteScalar())
        End Using
    End Function


    ''' <summary>Runs the form's message loop until the condition holds (the panels load on their own threads).</summary>
    Private Shared Function WaitFor(ByVal fnCondition As Func(Of Boolean)) As Boolean
        Dim started = Now
        Do Until fnCondition() OrElse (Now - started).TotalSeconds > 30
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return fnCondition()
    End Function

    <Fact>
    Public Sub ConnectionsPanelListsTheDatabaseSessionsAndKillsOne()
        NewDatabase("mc_conn")
        Using objSession = Session("mc_conn")
            Dim intSpid = Spid(objSession)
            OnPanel(New frmMgmCenterConnections, "mc_conn", Sub(frmPanel)
                                                                 Row(frmPanel, "lstConnections", 1, intSpid.ToString).Selected = True
                                                                 ' The panel's "kill connection", confirmed.
                                                                 Assert.Empty(Answering(frmPanel, "ctxKillConnection_Click", Yes))
                                                             End Sub)

            Assert.ThrowsAny(Of Exception)(Function() Spid(objSession))
        End Using
    End Sub

    <Fact>
    Public Sub DatabasePanelsReadTheFilesLocksAndLastCommandOfTheDatabase()
        Dim objDatabase = NewDatabase("mc_read")
        Using objSession = Session("mc_read")
            Using objCommand = objSession.CreateCommand()
                objCommand.CommandText = "SELECT COUNT(*) FROM t"
                objCommand.ExecuteScalar()
            End Using
            Dim intSpid = Spid(objSession)

            Dim objFile = objDatabase.DatabaseFiles.Cast(Of DatabaseFile).Single(Function(f) f.FileGroupId <> 0)
            Assert.Equal("mc_read", objFile.LogicalName)
            Assert.True(objFile.Size > 0)
            Assert.Contains(intSpid, objDatabase.Locks(-1, -1, False, -1, 100).Cast(Of Lock).Select(Function(l) l.SPID))
            Assert.Equal("SELECT @@SPID", m_objServer.Connections(intSpid).LastCommand)
        End Using
    End Sub

    <Fact>
    Public Sub PropertyEditedInTheGridAltersTheDatabase()
        Dim objDatabase = NewDatabase("mc_props")
        Dim objProperties = objDatabase.Properties
        Assert.Equal(DatabasePropertiesBASE.RecoveryModelEnum.FULL, objProperties.Recovery)

        objProperties.Recovery = DatabasePropertiesBASE.RecoveryModelEnum.SIMPLE
        objProperties.AutoShrink = DatabasePropertiesBASE.OnOffEnum.ON

        Assert.Equal("SIMPLE", m_objServer.Query.ExecuteScalar("SELECT CAST(DATABASEPROPERTYEX(N'mc_props', N'Recovery') AS NVARCHAR(20))"))
        Assert.Equal(DatabasePropertiesBASE.RecoveryModelEnum.SIMPLE, m_objServer.Databases("mc_props").Properties.Recovery)
        Assert.Equal(DatabasePropertiesBASE.OnOffEnum.ON, m_objServer.Databases("mc_props").Properties.AutoShrink)
    End Sub

    <Fact>
    Public Sub SummariesShowTheSelectedServerAndDatabase()
        NewDatabase("mc_summary")
        Dim objServerSummary = m_objServer.ServerSummary
        Assert.Equal(m_objServer.SQLServerName, objServerSummary.Name)
        Assert.Contains(m_objServer.ProductVersion.ToString, objServerSummary.SqlVersion)
        Assert.Equal("DEMO VERSION", objServerSummary.ActivationStatus)

        Dim objDatabaseSummary = m_objServer.Databases("mc_summary").Summary
        Assert.Equal("mc_summary", objDatabaseSummary.Name)
        Assert.Equal(CStr(m_objServer.Query.ExecuteScalar("SELECT CAST(DATABASEPROPERTYEX(N'mc_summary', N'Collation') AS NVARCHAR(128))")), objDatabaseSummary.Collation)
    End Sub

    ''' <summary>The backup-history panel's rows for the database, as it lists them.</summary>
    Private Function History(ByVal strDatabaseName As String) As List(Of BackupHistory)
        Return m_objServer.Databases(strDatabaseName).BackupHistory(0, "", -1).Cast(Of BackupHistory).ToList()
    End Function

    <Fact>
    Public Sub BackupFileCompressedDecompressedCopiedAndDeleted()
        NewDatabase("mc_backup")
        Dim strFolder = Path.Combine(m_objStandIn.Folder, "mc_backup") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(strFolder & "copies")
        m_objServer.Query.ExecuteNonQuery("BACKUP DATABASE [mc_backup] TO DISK = N'" & strFolder & "mc_backup.bak' WITH INIT")
        Dim objBackup = History("mc_backup").Single()
        Assert.Equal(strFolder & "mc_backup.bak", objBackup.File.Name)
        Assert.True(objBackup.File.Exists)

        ' The panel's compress action: the file, then its history.
        Dim strCompressed = m_objServer.Extended.FileCompress(objBackup.File.Name)
        m_objServer.UpdateBackupFileHistory(objBackup.MediaSetId, strCompressed, objBackup.File.Name)
        Assert.Equal(strFolder & "mc_backup.bakc", History("mc_backup").Single().File.Name)
        Assert.False(File.Exists(strFolder & "mc_backup.bak"))

        ' Decompress.
        Dim strPlain = m_objServer.Extended.FileDecompress(strCompressed)
        m_objServer.UpdateBackupFileHistory(objBackup.MediaSetId, strPlain, strCompressed)
        objBackup = History("mc_backup").Single()
        Assert.Equal(strFolder & "mc_backup.bak", objBackup.File.Name)
        Assert.True(objBackup.File.Exists)

        ' Copy into a folder keeps the name and the history; delete removes the file the history names.
        m_objServer.Extended.FileCopy(objBackup.File.Name, strFolder & "copies" & Path.DirectorySeparatorChar)
        Assert.True(File.Exists(strFolder & "copies" & Path.DirectorySeparatorChar & "mc_backup.bak"))
        m_objServer.Extended.FileDelete(objBackup.File.Name)
        Assert.False(History("mc_backup").Single().File.Exists)
    End Sub

    <Fact>
    Public Sub AlertDismissedLeavesTheAlertsList()
        NewDatabase("mc_alert")
        m_objServer.Query.ExecuteNonQuery("INSERT INTO sqlmanage..EZMPS_ALERT_DEF (alert_name, alert_category, applies_to, alert_line_text, monitor_type, base_query, monitor_execution_context, active) " &
            "VALUES (N'McAlways', N'Backup & Restore', 1, N'Always raised', 0, N'SELECT name FROM master..sysdatabases WHERE name = @DATABASE_NAME', N'master', 1)")
        m_objServer.Query.ExecuteNonQuery("INSERT INTO sqlmanage..ET_ALERTS_CFG (alert_name, alert_category, applies_to, applies_to_name, severity, popup, email, event_log, snmp, param1) " &
            "VALUES (N'McAlways', N'Backup & Restore', 1, N'mc_alert', 2, 1, 0, 0, 0, N'')")
        m_objServer.ImmediateNotificationCheck()
        Dim objAlert = m_objServer.ActiveAlerts(False, "mc_alert", "", -1, -1).Cast(Of ActiveAlert).Single()
        Assert.Equal("Always raised", objAlert.Description)

        ' The panel's dismiss, as its context menu and the alert's details window call it.
        m_objServer.ActiveAlerts(True, "", -1, -1).Item(objAlert.ID).Dismiss()

        Assert.Empty(m_objServer.ActiveAlerts(False, "mc_alert", "", -1, -1))
        ' A dismissed alert is not raised again while its condition holds.
        m_objServer.ImmediateNotificationCheck()
        Assert.Empty(m_objServer.ActiveAlerts(False, "mc_alert", "", -1, -1))
    End Sub

    ''' <summary>Dismissing all of a database's alerts ends the open ones and leaves those dismissed before as they were.</summary>
    <Fact>
    Public Sub DismissAllLeavesEarlierDismissedAlertsAsTheyWere()
        m_objServer.Query.ExecuteNonQuery("INSERT INTO sqlmanage..ET_ALERTS (alert_name, current_status, start_date, end_date, applies_to, applies_to_name, severity) VALUES (N'McOld', 2, '20200101', '20200102', 1, N'mc_dismiss', 2)")
        m_objServer.Query.ExecuteNonQuery("INSERT INTO sqlmanage..ET_ALERTS (alert_name, current_status, start_date, applies_to, applies_to_name, severity) VALUES (N'McOpen', 1, GETDATE(), 1, N'mc_dismiss', 2)")
        m_objServer.ActiveAlerts(False, "mc_dismiss", "", -1, -1).DismissAll()
        Assert.Empty(m_objServer.ActiveAlerts(False, "mc_dismiss", "", -1, -1))
        Assert.Equal(New Date(2020, 1, 2), CDate(m_objServer.Query.ExecuteScalar("SELECT end_date FROM sqlmanage..ET_ALERTS WHERE alert_name = N'McOld'")))
    End Sub

    ''' <summary>
    ''' Shows the panel with the database (or, for Nothing, the server) loaded, runs the job on the part that holds its list and handlers (the panel or
    ''' the user control named), and closes the panel once its loader has ended, on failure too.
    ''' </summary>
    Private Sub OnPanel(ByVal frmPanel As Form, ByVal strDatabaseName As String, ByVal actJob As Action(Of Object), Optional ByVal strPart As String = Nothing, Optional ByVal objServer As SQLServer = Nothing)
        objServer = If(objServer, m_objServer)
        Dim objPart As Object = If(strPart Is Nothing, frmPanel, Part(frmPanel, strPart))
        Try
            frmPanel.Show()
            CallByName(frmPanel, "RefreshValues", CallType.Method, If(strDatabaseName Is Nothing, New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Server, "", objServer.Name, "", "", objServer),
                                                                      New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Database, "", objServer.Name, strDatabaseName, "", objServer.Databases(strDatabaseName))))
            Assert.True(Loaded(objPart))
            actJob(objPart)
        Finally
            Loaded(objPart)
            frmPanel.Close()
        End Try
    End Sub

    ''' <summary>Whether the panel's loader thread has ended (a panel closed while it runs ends the process).</summary>
    Private Shared Function Loaded(ByVal objPart As Object) As Boolean
        Return WaitFor(Function() DirectCast(Part(objPart, "m_trdValues"), Threading.Thread).ThreadState.HasFlag(Threading.ThreadState.Stopped))
    End Function

    ''' <summary>The row of the panel's list whose column holds the text.</summary>
    Private Shared Function Row(ByVal objPart As Object, ByVal strList As String, ByVal intColumn As Integer, ByVal strText As String) As ListViewItem
        Return DirectCast(Part(objPart, strList), Windows.Forms.ListView).Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(intColumn).Text = strText)
    End Function

    ''' <summary>
    ''' Runs a panel's handler that opens modal windows: from a timer of the modal loop each new one but an action window
    ''' gets the next answer; an action window is closed once its work has ended, and named in the result when that
    ''' failed, as is any window beyond the answers (an error box), which is cancelled.
    ''' </summary>
    Private Shared Function Answering(ByVal objPart As Object, ByVal strHandler As String, ByVal ParamArray arrAnswers As Action(Of Form)()) As List(Of String)
        Dim qAnswers As New Queue(Of Action(Of Form))(arrAnswers), lstOthers As New List(Of String)
        Dim setSeen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
        Using tmr As New Timer With {.Interval = 200}
            AddHandler tmr.Tick, Sub()
                                     For Each frm In Application.OpenForms.Cast(Of Form).ToArray().Where(Function(f) f.Modal AndAlso f.Visible AndAlso Not setSeen.Contains(f))
                                         If TypeOf frm Is ezmsActionBase Then
                                             If Not ActionDone(DirectCast(frm, ezmsActionBase)) Then Continue For
                                             If Not DirectCast(frm, ezmsActionBase).ExecutionStatus Then lstOthers.Add(frm.Text)
                                         ElseIf qAnswers.Count > 0 Then
                                             setSeen.Add(frm)
                                             qAnswers.Dequeue()(frm)
                                             Exit Sub
                                         Else
                                             lstOthers.Add(frm.Text)
                                         End If
                                         setSeen.Add(frm)
                                         frm.DialogResult = DialogResult.Cancel
                                         Exit Sub
                                     Next
                                 End Sub
            tmr.Start()
            objPart.GetType().GetMethod(strHandler, Flags).Invoke(objPart, {objPart, EventArgs.Empty})
        End Using
        Assert.Empty(qAnswers)
        Return lstOthers
    End Function

    ''' <summary>Whether the action window a handler left open ran its work without failure (it is closed then).</summary>
    Private Shared Function Ran(ByVal frmAction As ezmsActionBase) As Boolean
        Assert.True(WaitFor(Function() ActionDone(frmAction)))
        Application.DoEvents()
        If Not frmAction.IsDisposed Then frmAction.Close()
        Return frmAction.ExecutionStatus
    End Function

    Private Shared ReadOnly Yes As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Yes

    <Fact>
    Public Sub FilesPanelMovesADatabaseFileWhileTheDatabaseIsDetached()
        NewDatabase("mc_move")
        m_objServer.Query.ExecuteNonQuery("INSERT INTO [mc_move]..t VALUES (1, N'kept')")
        Dim strFolder = Path.Combine(m_objStandIn.Folder, "mc_moved")
        Directory.CreateDirectory(strFolder)
        Dim strWindowsFolder = "C:" & strFolder.Replace("/", "\"), strFile As String = Nothing
        OnPanel(New frmMgmCenterDatabaseFiles, "mc_move", Sub(frmPanel)
                                                              Dim itmData = Row(frmPanel, "lstFiles", 1, "DATA")
                                                              itmData.Selected = True
                                                              strFile = Path.GetFileName(itmData.SubItems(3).Text.Replace("\", "/"))
                                                              ' The dialog takes the new folder, the question is answered yes, the action
                                                              ' window detaches, moves and attaches.
                                                              Assert.Empty(Answering(frmPanel, "ctxMoveDatabaseFile_Click",
                                                                                     Sub(f)
                                                                                         DirectCast(Part(f, "txtNewLocation"), TextBox).Text = strWindowsFolder
                                                                                         DirectCast(Part(f, "btnMoveFile"), Button).PerformClick()
                                                                                     End Sub, Yes))
                                                          End Sub)

        Assert.Equal(strWindowsFolder & "\" & strFile, m_objServer.Query.ExecuteScalar("SELECT filename FROM master..sysdatabases WHERE name = N'mc_move'"))
        Assert.Equal("kept", m_objServer.Query.ExecuteScalar("SELECT v FROM [mc_move]..t"))
    End Sub

    <Fact>
    Public Sub LocksPanelShowsTheBlockedSessionAndKillsItsBlocker()
        NewDatabase("mc_block")
        Using objBlocker = Session("mc_block"), objWaiter = Session("mc_block")
            Dim intBlocker = Spid(objBlocker), intWaiter = Spid(objWaiter)
            Dim fnRun = Sub(c As SqlClient.SqlConnection, strSql As String)
                            Using objCommand = c.CreateCommand()
                                objCommand.CommandText = strSql
                                objCommand.ExecuteNonQuery()
                            End Using
                        End Sub
            fnRun(objBlocker, "BEGIN TRAN INSERT INTO t VALUES (1, N'held')")
            Dim tskWaiter = Threading.Tasks.Task.Run(Sub() fnRun(objWaiter, "INSERT INTO t VALUES (2, N'waited')"))
            Assert.True(WaitFor(Function() CInt(m_objServer.Query.ExecuteScalar("SELECT blocked FROM master..sysprocesses WHERE spid = " & intWaiter)) = intBlocker))

            OnPanel(New frmMgmCenterLocks, "mc_block", Sub(frmPanel)
                                                           ' The waiting lock, on the table, names its blocker.
                                                           Dim itmWaiting = Row(frmPanel, "lstLocks", 6, "Waiting")
                                                           Assert.Equal({"t", intWaiter.ToString, intBlocker.ToString}, {itmWaiting.SubItems(2).Text, itmWaiting.SubItems(8).Text, itmWaiting.SubItems(9).Text})
                                                           itmWaiting.Selected = True
                                                           Assert.Empty(Answering(frmPanel, "ctxKillBlockingProcess_Click", Yes))
                                                       End Sub)

            ' The blocker's transaction is rolled back and the waiting insert goes through.
            Assert.True(tskWaiter.Wait(30000))
            Assert.ThrowsAny(Of Exception)(Function() Spid(objBlocker))
            Assert.Equal(2, CInt(m_objServer.Query.ExecuteScalar("SELECT SUM(id) FROM [mc_block]..t")))
        End Using
    End Sub

    <Fact>
    Public Sub ConnectionsPanelShowsTheLastCommandOfASessionWithItsHostAndUser()
        NewDatabase("mc_last")
        Using objSession = Session("mc_last")
            Dim intSpid = Spid(objSession), strHost As String = Nothing, arrShown As String() = Nothing
            OnPanel(New frmMgmCenterConnections, "mc_last", Sub(frmPanel)
                                                                 Dim itmSession = Row(frmPanel, "lstConnections", 1, intSpid.ToString)
                                                                 itmSession.Selected = True
                                                                 strHost = itmSession.SubItems(2).Text
                                                                 Assert.Empty(Answering(frmPanel, "lstConnections_DoubleClick",
                                                                                        Sub(f)
                                                                                            arrShown = {"lblSpid", "lblHost", "lblUserName", "txtCommand"}.Select(Function(n) DirectCast(Part(f, n), Control).Text).ToArray()
                                                                                            f.Close()
                                                                                        End Sub))
                                                             End Sub)
            Assert.NotEqual("", strHost)
            Assert.Equal({intSpid.ToString, strHost, StandInFixture.Login, "SELECT @@SPID"}, arrShown)
        End Using
    End Sub
    <Fact>
    Public Sub BackupHistoryPanelMovesABackupFileWithItsHistoryAndDeletesIt()
        NewDatabase("mc_bakmove")
        Dim strFolder = "C:" & m_objStandIn.Folder.Replace("/", "\") & "\"
        Directory.CreateDirectory(Path.Combine(m_objStandIn.Folder, "mc_archive"))
        m_objServer.Query.ExecuteNonQuery("BACKUP DATABASE [mc_bakmove] TO DISK = N'" & strFolder & "mc_bakmove.bak' WITH INIT")
        OnPanel(New frmMgmCenterBackupHistory, "mc_bakmove", Sub(usrBackups)
                                                                 Row(usrBackups, "lstBackupList", 4, strFolder & "mc_bakmove.bak").Selected = True
                                                                 ' Confirmed, and dlgBackupFileRelocation takes the folder (typed without a final
                                                                 ' separator); the move runs in the action window the handler leaves open.
                                                                 Assert.Empty(Answering(usrBackups, "ctxMoveFileAndHistory_Click", Yes,
                                                                                        Sub(f)
                                                                                            DirectCast(Part(f, "txtLocation"), TextBox).Text = strFolder & "mc_archive"
                                                                                            DirectCast(Part(f, "btnOK"), Button).PerformClick()
                                                                                        End Sub))
                                                                 Assert.True(Ran(Application.OpenForms.OfType(Of DynamicActionForm)().Last()))
                                                                 Assert.Equal(strFolder & "mc_archive\mc_bakmove.bak", History("mc_bakmove").Single().File.Name)
                                                                 Assert.True(File.Exists(Path.Combine(m_objStandIn.Folder, "mc_archive", "mc_bakmove.bak")))
                                                                 Assert.False(File.Exists(Path.Combine(m_objStandIn.Folder, "mc_bakmove.bak")))

                                                                 ' The moved file listed again, then deleted (its history stays: deleting that is behind
                                                                 ' the activation check, on every server).
                                                                 CallByName(usrBackups, "RefreshValues", CallType.Method, Part(usrBackups, "SelectedItem"), "")
                                                                 Assert.True(Loaded(usrBackups))
                                                                 Row(usrBackups, "lstBackupList", 4, strFolder & "mc_archive\mc_bakmove.bak").Selected = True
                                                                 Assert.Empty(Answering(usrBackups, "ctxDeletePhysical_Click", Yes))
                                                                 Assert.True(Ran(Application.OpenForms.OfType(Of DynamicActionForm)().Last()))
                                                             End Sub, "UsrMcDbBackup1")

        Assert.False(History("mc_bakmove").Single().File.Exists)
        Assert.False(File.Exists(Path.Combine(m_objStandIn.Folder, "mc_archive", "mc_bakmove.bak")))
    End Sub

    <Fact>
    Public Sub BrowseFillsInTheFolderChosenInTheServerFoldersBrowser()
        Using dlgRelocation As New dlgBackupFileRelocation(m_objServer.Name, dlgBackupFileRelocation.TransferTypeEnum.MOVE)
            dlgRelocation.Show()
            ' The browser opens at the server's drives: C: expanded, its tmp folder selected, OK.
            Assert.Empty(Answering(dlgRelocation, "btnBrowse_Click",
                                   Sub(f)
                                       Dim treDrive = DirectCast(Part(f, "treeBrowser"), TreeView).Nodes(0).Nodes(0)
                                       treDrive.Expand()
                                       treDrive.TreeView.SelectedNode = treDrive.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "tmp")
                                       DirectCast(Part(f, "btnOk"), Button).PerformClick()
                                   End Sub))
            Assert.Equal("C:\tmp", dlgRelocation.FinalLocation)
        End Using
    End Sub

    <Fact>
    Public Sub IndexesPanelRebuildsAFragmentedIndex()
        NewDatabase("mc_index")
        ' Rows of two tables written in turn scatter the index's pages.
        m_objServer.Query.ExecuteNonQuery("USE [mc_index] CREATE TABLE frag (id int PRIMARY KEY, v nvarchar(200)) CREATE INDEX ix_frag_v ON frag (v) " &
            "DECLARE @i int SET @i = 0 WHILE @i < 600 BEGIN INSERT INTO frag VALUES (@i, REPLICATE(CAST(NEWID() AS nvarchar(36)), 4)) INSERT INTO t VALUES (@i, N'x') SET @i = @i + 1 END")
        OnPanel(New FrmMgmIndexesDefrag, "mc_index", Sub(usrIndexes)
                                                         Dim itmIndex = Row(usrIndexes, "lstIndexes", 5, "ix_frag_v")
                                                         Assert.True(CDbl(itmIndex.SubItems(11).Text) > 10)
                                                         itmIndex.Selected = True
                                                         ' ezmsRebuildSelectedIndexes takes a fill factor; the action window rebuilds.
                                                         Assert.Empty(Answering(usrIndexes, "ctxRebuildIndexes_Click",
                                                                                Sub(f)
                                                                                    DirectCast(Part(f, "radFillFactorManual"), RadioButton).Checked = True
                                                                                    f.DialogResult = DialogResult.OK
                                                                                End Sub))
                                                         Assert.True(Loaded(usrIndexes))
                                                         ' The reloaded list shows it whole.
                                                         Assert.Equal(0.0, CDbl(Row(usrIndexes, "lstIndexes", 5, "ix_frag_v").SubItems(11).Text))
                                                     End Sub, "usrIndexDefrag")
    End Sub

    <Fact>
    Public Sub ConnectionsPanelKillsAllSessionsOfTheDatabase()
        Dim objRepository = s_colServers(m_objStandIn.ServerName(0))
        objRepository.Query.ExecuteNonQuery("IF DB_ID(N'mc_killall') IS NOT NULL DROP DATABASE [mc_killall] CREATE DATABASE [mc_killall]")
        Try
            Using objFirst As New SqlClient.SqlConnection(m_objStandIn.ConnectionString(0) & "Database=mc_killall; Pooling=false"),
                  objSecond As New SqlClient.SqlConnection(m_objStandIn.ConnectionString(0) & "Database=mc_killall; Pooling=false")
                objFirst.Open()
                objSecond.Open()
                Spid(objFirst)
                Spid(objSecond)
                ' Confirmed on the link and again in the action window for the sessions it found.
                OnPanel(New frmMgmCenterConnections, "mc_killall", Sub(frmPanel) Assert.Empty(Answering(frmPanel, "lnkKillAll_Click", Yes, Yes)), Nothing, objRepository)

                Assert.ThrowsAny(Of Exception)(Function() Spid(objFirst))
                Assert.ThrowsAny(Of Exception)(Function() Spid(objSecond))
            End Using
        Finally
            objRepository.Query.ExecuteNonQuery("DROP DATABASE [mc_killall]")
        End Try
    End Sub

    <Fact>
    Public Sub ServerPanelsListTheDatabasesServicesAndDrivesOfTheServer()
        NewDatabase("mc_server")
        OnPanel(New frmMgmCenterServerDatabases, Nothing, Sub(frmPanel) Row(frmPanel, "lstDatabases", 1, "mc_server"))
        OnPanel(New frmMgmCenterServerServices, Nothing, Sub(frmPanel) Assert.Equal("Running", Row(frmPanel, "lstServices", 1, "MSSQLSERVER").SubItems(2).Text))
        ' A chart for each drive.
        OnPanel(New frmMgmCenterServerDrives, Nothing, Sub(frmPanel) Assert.NotEmpty(DirectCast(Part(frmPanel, "pnlContent"), Control).Controls))
    End Sub

    <Fact>
    Public Sub ServerPageDefaultLayoutPlacesItsPanels()
        Dim frmPage As New frmMgmCenterServer(New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Server, "", m_objServer.Name, "", "", m_objServer))
        Try
            ' What "reset layout" loads before it refreshes the panels: the default layout resource,
            ' each of its entries mapped to a panel by the page.
            Dim pnlDockPanel = DirectCast(Part(frmPage, "pnlDockPanel"), WeifenLuo.WinFormsUI.Docking.DockPanel)
            pnlDockPanel.LoadFromXml(GetType(frmMgmCenterServer).Assembly.GetManifestResourceStream("BelvoNor.Pro.Console.MgmCenterServerLayoutDefault.xml"), AddressOf frmPage.DeserializeDockContent)
            Assert.Equal({"frmMgmCenterAlerts", "frmMgmCenterBackupHistory", "frmMgmCenterConnections", "frmMgmCenterServerDatabases", "frmMgmCenterServerDrives", "frmMgmCenterServerServices", "frmMgmCenterServerSummary"},
                         pnlDockPanel.Contents.Cast(Of Object).Select(Function(c) c.GetType().Name).OrderBy(Function(s) s).ToArray())
        Finally
            frmPage.Dispose()
        End Try
    End Sub
End Class
