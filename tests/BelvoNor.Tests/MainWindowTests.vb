Imports System.Reflection
Imports System.Windows.Forms
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Console

''' <summary>
''' The main window's repository, help and option jobs (frmEntMainPage's menus) through the forms
''' they open, on a stand-in repository logged in as the console does it: contact information, the
''' default maintenance rules restored in their action window, auto-close of action windows, the
''' console activity log and About. The forms run under Xvfb.
''' </summary>
<Collection("StandIn")>
Public Class MainWindowTests
    Private Shared s_objLoggedIn As StandInFixture, s_colServers As SQLServerCollection
    Private ReadOnly m_objStandIn As StandInFixture
    ''' <summary>The console's module and settings, which its forms read.</summary>
    Private Shared ReadOnly s_typModule As Type = GetType(frmEntMainPage).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule")
    Private Shared ReadOnly s_objSettings As Object = GetType(frmEntMainPage).Assembly.GetType("BelvoNor.Pro.Console.My.MySettings").GetProperty("Default", Flags).GetValue(Nothing)

    Public Sub New(ByVal objStandIn As StandInFixture)
        m_objStandIn = objStandIn
        SyncLock GetType(MainWindowTests)
            If s_objLoggedIn IsNot objStandIn Then
                s_colServers = New SQLServerCollection(objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, New ADirectory("", "", ""))
                Assert.True(New clsActionLogin(s_colServers.SqlManageServer).Login(Nothing))
                s_objLoggedIn = objStandIn
            End If
        End SyncLock
        s_typModule.GetProperty("Servers", Flags).SetValue(Nothing, s_colServers)
    End Sub




    <Fact>
    Public Sub ContactInformationIsSavedToTheRepositoryAndShownAgain()
        Dim strFields = {"txtCompanyName", "txtContactName", "txtCountry", "txtState", "txtPhoneNumber", "txtContactEmail"}
        Dim strValues = {"Console Ltd", "Ann Lee", "Norway", "Oslo", "555 1234", "ann@console.example"}
        Using dlg As New ezmsContactInfoDialog()
            dlg.Show()
            For i = 0 To 5
                DirectCast(Part(dlg, strFields(i)), TextBox).Text = strValues(i)
            Next
            GetType(ezmsContactInfoDialog).GetMethod("BtnOk_Click", Flags).Invoke(dlg, {Nothing, EventArgs.Empty})
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
        End Using

        Dim objDetails = New SQLServerCollection(m_objStandIn.ServerName(0), True, StandInFixture.Login, StandInFixture.Password, False, Nothing).SqlManageServer.SQLManage.RepositoryDetails
        Assert.Equal(strValues, {objDetails.CompanyName, objDetails.ContactName, objDetails.Country, objDetails.State, objDetails.PhoneNumber, objDetails.ContactEmail})
        Using dlg As New ezmsContactInfoDialog()
            dlg.Show()
            Assert.Equal(strValues, strFields.Select(Function(s) DirectCast(Part(dlg, s), TextBox).Text))
        End Using
    End Sub

    <Fact>
    Public Sub RestoreDefaultsPutsBackADeletedDefaultRuleAndItsWindowClosesItself()
        s_colServers.SqlManageServer.Query.ExecuteNonQuery("DELETE sqlmanage..ET_RULES WHERE rule_name = N'AlneTro SQL: SHRINK WEEKLY'")
        Dim objRule As DefaultRule = s_colServers.SqlManageServer.SQLManage.Settings.DefaultRules.Cast(Of DefaultRule).Single(Function(r) r.Name = "AlneTro SQL: SHRINK WEEKLY")
        Assert.False(objRule.Exist)

        s_objSettings.AutoCloseSuccessfullActions = True
        Dim frm As New frmActionRulesDefaults()
        RunAction(frm)
        Assert.True(frm.ExecutionStatus)
        Assert.True(objRule.Exist)
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub ActionWindowClosesItselfOnlyAfterASuccessWhileTheOptionIsOn()
        For Each objCase In {New With {.AutoClose = False, .Fails = False}, New With {.AutoClose = True, .Fails = True}}
            s_objSettings.AutoCloseSuccessfullActions = objCase.AutoClose
            Dim bolFails = objCase.Fails
            Dim colActions As New DynamicActionMethodCollection("Test", "Test")
            colActions.AddAction(New DynamicActionMethod("first", Sub(o) Threading.Thread.Sleep(10)))
            colActions.AddAction(New DynamicActionMethod("second", Sub(o) If bolFails Then Throw New Exception("failed here")))
            Using frm As New DynamicActionForm(colActions)
                RunAction(frm)
                Assert.False(frm.IsDisposed)
                Dim lstAll = DirectCast(Part(frm, "lstActionAll"), Windows.Forms.ListView)
                Assert.Equal({"first", "second"}, lstAll.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
                Assert.Equal(If(bolFails, "Failed [1]", "Failed [0]"), DirectCast(Part(frm, "toolActionFailed"), ToolStripItem).Text)
                Assert.Equal(If(bolFails, "failed here", ""), lstAll.Items(1).SubItems(2).Text)
            End Using
        Next
        s_objSettings.AutoCloseSuccessfullActions = True
    End Sub

    ''' <summary>An action whose second command has not started yet when it is cancelled.</summary>
    Private Class ActionCancelledBetweenCommands
        Inherits ezmsActionBase
        Protected Overrides Sub StartExecution()
            StartAll()
            Start("first")
            Finish(True)
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End Sub
    End Class

    <Fact>
    Public Sub ActionWindowCancelledBetweenCommandsEndsAsFailedAndStaysOpen()
        s_objSettings.AutoCloseSuccessfullActions = True
        Using frm As New ActionCancelledBetweenCommands()
            Dim bolStatus As Boolean? = Nothing
            AddHandler frm.ActionCompleted, Sub(b) bolStatus = b
            frm.Show()
            WaitFor(Function() DirectCast(Part(frm, "toolActionSucceeded"), ToolStripItem).Text = "Succeeded [1]")
            ' What the Cancel button does once its question is answered Yes.
            GetType(ezmsActionBase).GetMethod("StopExecution", Flags).Invoke(frm, Nothing)
            Application.DoEvents()
            Assert.Equal(False, bolStatus)
            Assert.False(frm.ExecutionStatus)
            Assert.False(frm.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub MultiServerReportHeadsWithTheQueryTextOnlyWhileTheOptionIsOn()
        Using frm As New frmQuery()
            frm.Show()
            ' A run on the repository, whose grids the report prints.
            DirectCast(Part(frm, "txtQuery"), RichTextBox).Text = "SELECT N'console report' AS console"
            DirectCast(Part(frm, "mnuExecuteQueryRepository"), ToolStripItem).PerformClick()
            WaitFor(Function() TypeOf Part(frm, "m_trdExecuteQuery") Is Threading.Thread AndAlso Not DirectCast(Part(frm, "m_trdExecuteQuery"), Threading.Thread).IsAlive)
            For Each bolQueryText In {True, False}
                s_objSettings.MultiServerScriptingReportQueryText = bolQueryText
                GetType(frmQuery).GetField("m_bolReportReady", Flags).SetValue(frm, False)
                GetType(frmQuery).GetMethod("GenerateReport", Flags).Invoke(frm, Nothing)
                Dim strReport = CStr(Part(frm, "m_strReportHtml"))
                Assert.Contains("<td style='padding-left: 3px; padding-right: 3px;'>console report</td>", strReport)
                Assert.Equal(bolQueryText, strReport.Contains("<B>Executed query:</B> <I>SELECT N&#39;console report&#39; AS console</I>"))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ReportShowsMarkupFromTheResultsAsText()
        Using frm As New frmQuery()
            frm.Show()
            DirectCast(Part(frm, "txtQuery"), RichTextBox).Text = "SELECT N'<b>bold</b>' AS [<i>name]"
            DirectCast(Part(frm, "mnuExecuteQueryRepository"), ToolStripItem).PerformClick()
            WaitFor(Function() TypeOf Part(frm, "m_trdExecuteQuery") Is Threading.Thread AndAlso Not DirectCast(Part(frm, "m_trdExecuteQuery"), Threading.Thread).IsAlive)
            GetType(frmQuery).GetMethod("GenerateReport", Flags).Invoke(frm, Nothing)
            Dim strReport = CStr(Part(frm, "m_strReportHtml"))
            Assert.Contains(">&lt;i&gt;name</td>", strReport)
            Assert.Contains(">&lt;b&gt;bold&lt;/b&gt;</td>", strReport)
        End Using
    End Sub

    <Fact>
    Public Sub ActivityLogGoesToTheFileAndThePanelWhichClears()
        Dim objLogger As Object = s_typModule.GetProperty("ActivityLogger", Flags).GetValue(Nothing)
        Dim strMessage = "Console activity " & Guid.NewGuid().ToString("N")
        Using frmMain As New frmEntMainPage()
            Dim txtLog = DirectCast(Part(frmMain, "txtActivityLog"), RichTextBox)
            Assert.NotEqual(IntPtr.Zero, frmMain.Handle)
            objLogger.Information(strMessage)
            WaitFor(Function() txtLog.Text.Contains(strMessage))
            Assert.StartsWith("1 | ", IO.File.ReadAllLines(CStr(objLogger.FileName)).Single(Function(l) l.EndsWith(" | " & strMessage)))

            GetType(frmEntMainPage).GetMethod("toolClear_Click", Flags).Invoke(frmMain, {Nothing, EventArgs.Empty})
            Assert.Equal("", txtLog.Text)
        End Using
        For Each strGlobal In {"GlobalMainPage", "GlobalTreeServer"}
            s_typModule.GetProperty(strGlobal, Flags).SetValue(Nothing, Nothing)
        Next
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersionAndTheLicenceText()
        Using dlg As New ezmsAbout()
            dlg.Show()
            Assert.StartsWith(SQLManageModulePro.Version, DirectCast(Part(dlg, "lblVersion"), Label).Text)
            Assert.Contains("licensed software", DirectCast(Part(dlg, "txtLicense"), TextBox).Text)
        End Using
    End Sub

End Class
