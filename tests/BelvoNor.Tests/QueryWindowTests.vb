Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Console

''' <summary>
''' The query window (frmQuery) on two managed stand-in servers, and the scripts library's update
''' (frmActionUpdate, clsFileDownload) from an HTTP server on loopback. The forms run under Xvfb;
''' their parts are reached as the program's own handlers reach them.
''' </summary>
<Collection("StandIn")>
Public Class QueryWindowTests
    Private Shared s_objLoggedIn As StandInFixture, s_colServers As SQLServerCollection
    Private ReadOnly m_objStandIn As StandInFixture
    Private Const Flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objStandIn = objStandIn
        SyncLock GetType(QueryWindowTests)
            If s_objLoggedIn IsNot objStandIn Then
                Dim objAD As New ADirectory("", "", "")
                s_colServers = New SQLServerCollection(objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, objAD)
                Assert.True(New clsActionLogin(s_colServers.SqlManageServer).Login(Nothing))
                For i = 1 To 2
                    s_colServers.Add(objStandIn.ServerName(i), True, StandInFixture.Login, StandInFixture.Password, False, "", objAD)
                    Assert.True(New clsActionLogin(s_colServers(objStandIn.ServerName(i))).Login(Nothing))
                Next
                s_objLoggedIn = objStandIn
            End If
        End SyncLock
        ' The console's global server collection, which the query window reads.
        GetType(frmQuery).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule").GetProperty("Servers", Flags).SetValue(Nothing, s_colServers)
    End Sub

    Private Shared Function Part(ByVal obj As Object, ByVal strName As String) As Object
        Dim t = If(TypeOf obj Is Type, DirectCast(obj, Type), obj.GetType())
        Do
            Dim p = t.GetProperty(strName, Flags Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(If(TypeOf obj Is Type, Nothing, obj))
            Dim f = t.GetField(strName, Flags Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(If(TypeOf obj Is Type, Nothing, obj))
            t = t.BaseType
        Loop
    End Function


    ''' <summary>
    ''' The query typed in the editor and run by the Execute button (or the menu item named) on the
    ''' servers given as the tree's selection; returns the Messages text.
    ''' </summary>
    Private Function Run(ByVal frm As frmQuery, ByVal strQuery As String, ByVal ParamArray intServers() As Integer) As String
        Return Run(frm, strQuery, "mnuExecuteQuery", intServers)
    End Function

    Private Function Run(ByVal frm As frmQuery, ByVal strQuery As String, ByVal strButton As String, ByVal ParamArray intServers() As Integer) As String
        Dim colSelection As New TreeSelectionCollection
        For Each i In intServers
            colSelection.Add(TreeSelection.TreeSelectionTypeEnum.Server, "", m_objStandIn.ServerName(i), "", "", s_colServers(m_objStandIn.ServerName(i)))
        Next
        GetType(frmMdiBaseForm).GetMethod("SetSelectedItems", Flags).Invoke(frm, {colSelection})
        DirectCast(Part(frm, "txtQuery"), RichTextBox).Text = strQuery
        Dim objButton = DirectCast(Part(frm, strButton), ToolStripItem)
        If TypeOf objButton Is ToolStripSplitButton Then DirectCast(objButton, ToolStripSplitButton).PerformButtonClick() Else objButton.PerformClick()
        WaitFor(Function() Part(frm, "m_trdExecuteQuery") IsNot Nothing AndAlso Not DirectCast(Part(frm, "m_trdExecuteQuery"), Threading.Thread).IsAlive)
        Return DirectCast(Part(frm, "txtResults"), TextBox).Text
    End Function

    <Fact>
    Public Sub QueryOnEachServerShowsItsRowsAndMessagesAndTwoServersStayBehindActivation()
        Using frm As New frmQuery()
            frm.Show()
            Dim strQuery = "PRINT N'hello from ' + @@SERVERNAME" & vbCrLf & "DECLARE @s nvarchar(128) SET @s = @@SERVERNAME SELECT @s AS server, 7 AS n"
            For i = 1 To 2
                Dim strMessages = Run(frm, strQuery, i)
                Assert.Contains("[" & m_objStandIn.ServerName(i) & "]: hello from SERVER" & i, strMessages)
                Dim dsQuery = DirectCast(Part(frm, "m_dsQuery"), DataSet)
                Assert.Equal("SERVER" & i, dsQuery.Tables(0).Rows.Cast(Of DataRow).Single()("server"))
                Dim dgResults = DirectCast(DirectCast(Part(frm, "pnlContent"), Panel).Controls.OfType(Of DataGridView).Single(), DataGridView)
                Assert.Equal(1, dgResults.Rows.Count)
            Next

            ' Without an activation key a run on several servers refuses each of them, by name.
            Dim strRefused = Run(frm, strQuery, 1, 2)
            For i = 1 To 2
                Assert.Contains("[" & m_objStandIn.ServerName(i) & "]: Activation error", strRefused)
            Next
            Assert.DoesNotContain("hello from", strRefused)
        End Using
    End Sub

    <Fact>
    Public Sub EachEditorKeepsItsOwnResults()
        Using frmOne As New frmQuery(), frmTwo As New frmQuery()
            frmOne.Show()
            frmTwo.Show()
            Run(frmOne, "SELECT 'WINDOW_ONE' AS w", 1)
            Run(frmTwo, "SELECT 'WINDOW_TWO' AS w2", 1)
            ' The second editor's run leaves the first's rows (which its Save writes) and its grid.
            Assert.Equal("WINDOW_ONE", DirectCast(Part(frmOne, "m_dsQuery"), DataSet).Tables(0).Rows(0)("w"))
            Dim dgResults = DirectCast(Part(frmOne, "pnlContent"), Panel).Controls.OfType(Of DataGridView).Single()
            Assert.Equal("WINDOW_ONE", dgResults.Rows(0).Cells(0).Value)
        End Using
    End Sub

    <Fact>
    Public Sub ResultsSavedAsCsvKeepAQuoteInAValue()
        Dim strFile = Path.Combine(Path.GetTempPath(), "qw_results_" & Guid.NewGuid().ToString("N") & ".csv")
        Using frm As New frmQuery(), tmr As New Timer With {.Interval = 300}
            frm.Show()
            Run(frm, "SELECT N'5"" disk' AS size", 1)
            ' The save dialog gets the file name, the message that follows its OK.
            AddHandler tmr.Tick, Sub()
                                     For Each f In Application.OpenForms.Cast(Of Form).Where(Function(o) o.Modal AndAlso o.Visible).ToArray()
                                         Dim objDialog = TryCast(f.GetType().GetField("owner", Flags)?.GetValue(f), FileDialog)
                                         If objDialog Is Nothing Then f.DialogResult = DialogResult.OK : Continue For
                                         DirectCast(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(objDialog), ComboBox).Text = strFile
                                         DirectCast(GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(objDialog), Button).PerformClick()
                                     Next
                                 End Sub
            tmr.Start()
            DirectCast(Part(frm, "mnuQueryResultSave"), ToolStripItem).PerformClick()
        End Using
        Assert.Equal({"""size""", """5"""" disk"""}, File.ReadAllLines(strFile).Take(2))
        File.Delete(strFile)
    End Sub

    ''' <summary>
    ''' A comparison query over three databases, from behind the activation check (it refuses a run
    ''' on several servers without a key): what the run fetches for each Database selection is
    ''' merged and compared. A row found in two databases and missing from the third, whose result
    ''' is empty, is shown from both.
    ''' </summary>
    <Fact>
    Public Sub ComparisonShowsARowMissingFromADatabaseWithNoRows()
        Dim objServer = s_colServers(m_objStandIn.ServerName(1))
        Dim objParams As New frmQuery.ExecuteQueryParams("SELECT N'x' AS v WHERE DB_NAME() <> N'model'", False, True)
        Using frm As New frmQuery()
            GetType(frmQuery).GetField("m_dsQuery", Flags).SetValue(frm, New DataSet)
            Dim dicDictionary As New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, DataRow)))
            For Each strDatabase In {"master", "msdb", "model"}
                Dim dsWork = objServer.Query.GetDataSet(objParams.Query, 6000, strDatabase)
                Dim objSelect As New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Database, "", objServer.Name, strDatabase, "", objServer)
                GetType(frmQuery).GetMethod("MergeResults", Flags).Invoke(frm, {dsWork, objSelect, objParams, True, True, dicDictionary})
            Next
            Assert.Equal(2L, CLng(GetType(frmQuery).GetMethod("CompareResults", Flags).Invoke(frm, {dicDictionary})))
            Dim dtShown = DirectCast(Part(frm, "m_dsQuery"), DataSet).Tables(0)
            Assert.Equal({"master", "msdb"}, dtShown.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Database name"))).OrderBy(Function(n) n))
        End Using
    End Sub

    <Fact>
    Public Sub RepositoryQueryRunsThereInMasterAndStopEndsARunningQuery()
        Using frm As New frmQuery()
            frm.Show()
            Dim strMessages = Run(frm, "PRINT N'hello from ' + @@SERVERNAME SELECT DB_NAME() AS db", "mnuExecuteQueryRepository", 1)
            Assert.Contains("[" & m_objStandIn.ServerName(0) & "]: hello from REPOSITORY", strMessages)
            Assert.Equal("master", DirectCast(Part(frm, "m_dsQuery"), DataSet).Tables(0).Rows(0)("db"))

            Dim started = Now
            DirectCast(Part(frm, "txtQuery"), RichTextBox).Text = "WAITFOR DELAY '00:01:00'"
            DirectCast(Part(frm, "mnuExecuteQuery"), ToolStripSplitButton).PerformButtonClick()
            WaitFor(Function() CBool(Part(frm, "m_bolExecuting")))
            Dim trdQuery = DirectCast(Part(frm, "m_trdExecuteQuery"), Threading.Thread)
            DirectCast(Part(frm, "mnuStopExecution"), ToolStripItem).PerformClick()
            WaitFor(Function() Not trdQuery.IsAlive)
            ' The next query on that server runs at once: the stopped one's connection is not reused.
            Assert.Contains("after stop", Run(frm, "PRINT N'after stop'", 1))
            Assert.True((Now - started).TotalSeconds < 30)
            Assert.True(DirectCast(Part(frm, "mnuExecuteQuery"), ToolStripItem).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub EditorColoursKeywordsFromTheListsAndCommentsToTheLineEnd()
        Using frm As New frmQuery()
            frm.Show()
            Dim txtQuery = DirectCast(Part(frm, "txtQuery"), RichTextBox)
            txtQuery.Text = "select name" & vbLf & "from t -- select"
            Dim fnColour = Function(intAt As Integer)
                               txtQuery.Select(intAt, 1)
                               Return txtQuery.SelectionColor
                           End Function
            Assert.Equal(Drawing.Color.Blue, fnColour(0))
            Assert.Equal(Drawing.Color.Black, fnColour(7))
            Assert.Equal(Drawing.Color.Blue, fnColour(12))
            Assert.Equal(Drawing.Color.LightSlateGray, fnColour(22))
        End Using
    End Sub

    <Fact>
    Public Sub ScriptsUpdateFromTheConfiguredLocationLandsInScripts()
        Dim strServed = Path.Combine(Path.GetTempPath(), "query-scripts-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strServed)
        Dim strExeDir = Path.GetDirectoryName(GetType(frmQuery).Assembly.Location)
        Dim strScripts = Path.Combine(strExeDir, "Scripts")
        Directory.CreateDirectory(strScripts)
        Dim strKept = If(File.Exists(Path.Combine(strScripts, "ScriptFile.xml")), File.ReadAllText(Path.Combine(strScripts, "ScriptFile.xml")), Nothing)
        Dim objHttp As Diagnostics.Process = Nothing
        Try
            Dim objLibrary As New Script_Multiple({New Script("queryserved.sql", "Served", "99", "from the update server", "Tests", "2026-12-15", "1.0", "Download")})
            Using w As New StreamWriter(Path.Combine(strServed, "ScriptFile.xml"))
                Call New Xml.Serialization.XmlSerializer(GetType(Script_Multiple)).Serialize(w, objLibrary)
            End Using
            File.WriteAllText(Path.Combine(strServed, "queryserved.sql"), "SELECT 18 AS served")
            Dim intPort = StandInFixture.FreePort()
            objHttp = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("python3", "-m http.server " & intPort & " --bind 127.0.0.1 --directory """ & strServed & """") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            WaitFor(Function()
                        Try
                            Using c As New Net.Sockets.TcpClient("127.0.0.1", intPort) : End Using
                            Return True
                        Catch ex As Net.Sockets.SocketException
                            Return False
                        End Try
                    End Function)

            ' The location as the configuration dialog saves it, read back as the library reads it.
            Using w As New StreamWriter(Path.Combine(strExeDir, "ScriptConenction.xml"))
                Call New Xml.Serialization.XmlSerializer(GetType(clsScriptDefinition)).Serialize(w, New clsScriptDefinition(New ScriptDef("http://127.0.0.1:" & intPort, "ScriptFile.xml", False)))
            End Using
            Dim objConfig As New ezmsScriptConfig
            objConfig.LoadValues()

            Using frm As New frmActionUpdate(objConfig.HostName, strExeDir & "\Scripts\", objConfig.ScriptDefName)
                Dim bolDone As Boolean = False
                AddHandler frm.ActionCompleted, Sub(b) bolDone = True
                frm.Show()
                WaitFor(Function() bolDone)
                Assert.True(frm.ExecutionStatus)
            End Using
            Assert.Equal("SELECT 18 AS served", File.ReadAllText(Path.Combine(strScripts, "queryserved.sql")))
            Assert.Contains("queryserved.sql", File.ReadAllText(Path.Combine(strScripts, "ScriptFile.xml")))
        Finally
            If objHttp IsNot Nothing AndAlso Not objHttp.HasExited Then objHttp.Kill()
            If strKept IsNot Nothing Then File.WriteAllText(Path.Combine(strScripts, "ScriptFile.xml"), strKept)
            File.Delete(Path.Combine(strScripts, "queryserved.sql"))
            File.Delete(Path.Combine(strExeDir, "ScriptConenction.xml"))
            Directory.Delete(strServed, True)
        End Try
    End Sub

    <Fact>
    Public Sub ScriptsBesideTheProgramRunOnEveryServerOnceOrAlways()
        Dim strExeDir = Path.GetDirectoryName(GetType(frmQuery).Assembly.Location)
        Dim strOnce = Path.Combine(strExeDir, "DistributeOnce"), strAlways = Path.Combine(strExeDir, "DistributeAlways")
        Directory.CreateDirectory(strOnce)
        Directory.CreateDirectory(strAlways)
        Try
            For Each objServer As SQLServer In s_colServers.Servers.Values
                objServer.Query.ExecuteNonQuery("IF OBJECT_ID(N'master..query_distributed') IS NOT NULL DROP TABLE master..query_distributed CREATE TABLE master..query_distributed (folder nvarchar(10))")
            Next
            File.WriteAllText(Path.Combine(strOnce, "once.sql"), "INSERT master..query_distributed VALUES (N'once')")
            File.WriteAllText(Path.Combine(strAlways, "always.sql"), "INSERT master..query_distributed VALUES (N'always')")

            ' The main page's start queues both on the thread pool; here they run one after the other.
            Using frmMain As New frmEntMainPage()
                For Each strStart As String In {"StartDistributeScriptsOnce", "StartDistributeScriptsAlways", "StartDistributeScriptsOnce"}
                    Dim objForm As DynamicActionForm = Nothing
                    Dim bolDone As Boolean = False
                    GetType(frmEntMainPage).GetMethod(strStart, Flags).Invoke(frmMain, {Nothing})
                    objForm = Application.OpenForms.OfType(Of DynamicActionForm)().LastOrDefault()
                    ' Once the run-once file is gone, its second start finds nothing and opens no form.
                    If strStart.EndsWith("Once") AndAlso Not File.Exists(Path.Combine(strOnce, "once.sql")) Then Assert.Null(objForm) : Continue For
                    AddHandler objForm.ActionCompleted, Sub(b) bolDone = True
                    ' Its thread starts from the form's queue, and may have ended before the handler was added.
                    WaitFor(Function() bolDone OrElse DirectCast(Part(objForm, "m_trdExecution"), Threading.Thread).ThreadState.HasFlag(Threading.ThreadState.Stopped))
                    Assert.True(objForm.ExecutionStatus)
                    objForm.Dispose()
                Next
            End Using
            For Each strGlobal In {"GlobalMainPage", "GlobalTreeServer"}
                GetType(frmQuery).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule").GetProperty(strGlobal, Flags).SetValue(Nothing, Nothing)
            Next

            Assert.False(File.Exists(Path.Combine(strOnce, "once.sql")))
            Assert.True(File.Exists(Path.Combine(strAlways, "always.sql")))
            For Each objServer As SQLServer In s_colServers.Servers.Values
                Dim dtRan = objServer.Query.GetDataSet("SELECT folder FROM master..query_distributed ORDER BY folder").Tables(0)
                Assert.Equal({"always", "once"}, dtRan.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
                objServer.Query.ExecuteNonQuery("DROP TABLE master..query_distributed")
            Next
        Finally
            Directory.Delete(strOnce, True)
            Directory.Delete(strAlways, True)
        End Try
    End Sub

End Class
