Imports System.Reflection
Imports System.Windows.Forms
Imports BelvoNor.Pro.Console

''' <summary>What the tests that drive the console's forms share.</summary>
Friend Module FormTestSupport
    Friend Const Flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    ''' <summary>A property, else a field, of a form or control, private ones too.</summary>
    Friend Function Part(ByVal obj As Object, ByVal strName As String) As Object
        Dim p = obj.GetType().GetProperty(strName, Flags)
        Return If(p IsNot Nothing, p.GetValue(obj), obj.GetType().GetField(strName, Flags).GetValue(obj))
    End Function

    Private s_timStrayBoxes As Threading.Timer
    Private ReadOnly s_dicBoxesSeen As New Dictionary(Of Form, Date)

    ''' <summary>
    ''' A message box still open after 30 seconds is one no test answers: its text goes to the
    ''' output and it is closed, so its test goes on (and fails) instead of hanging the run.
    ''' </summary>
    Friend Sub CloseStrayMessageBoxes()
        If s_timStrayBoxes Is Nothing Then s_timStrayBoxes = New Threading.Timer(AddressOf CloseStrayMessageBoxes, Nothing, 5000, 5000)
    End Sub

    Private Sub CloseStrayMessageBoxes(ByVal state As Object)
        Try
            For Each frm In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                If Not s_dicBoxesSeen.ContainsKey(frm) Then s_dicBoxesSeen(frm) = Now
                If (Now - s_dicBoxesSeen(frm)).TotalSeconds > 30 Then
                    Console.WriteLine("Closed a message box that no test answered: " & CStr(frm.GetType().GetField("msgbox_text", Flags).GetValue(frm)))
                    frm.BeginInvoke(New MethodInvoker(AddressOf frm.Close))
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub WaitFor(ByVal fnDone As Func(Of Boolean), Optional ByVal strWhat As String = Nothing)
        Dim started = Now
        Do Until fnDone() OrElse (Now - started).TotalSeconds > 60
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(fnDone(), If(strWhat Is Nothing, "timed out", "timed out: " & strWhat))
    End Sub

    ''' <summary>
    ''' Runs a job beside the console's server tree (EnterpriseModule.GlobalTreeServer), shown in a form
    ''' of its own, once fnReady answers True for the loaded tree.
    ''' </summary>
    Friend Sub WithConsoleTree(ByVal fnReady As Func(Of usrTreeServer, Boolean), ByVal actJob As Action(Of usrTreeServer))
        Dim typModule = GetType(usrTreeServer).Assembly.GetType("BelvoNor.Pro.Console.EnterpriseModule")
        Using frmTree As New Form(), objTree As New usrTreeServer()
            frmTree.Controls.Add(objTree)
            frmTree.Show()
            typModule.GetProperty("GlobalTreeServer", Flags).SetValue(Nothing, objTree)
            Try
                objTree.ReloadTreeServerValues()
                WaitFor(Function() fnReady(objTree), "tree")
                actJob(objTree)
            Finally
                objTree.TreeServerRefreshStop()
                typModule.GetProperty("GlobalTreeServer", Flags).SetValue(Nothing, Nothing)
            End Try
        End Using
    End Sub

    ''' <summary>Whether an action window's thread (started from its queue) has run and ended.</summary>
    Friend Function ActionDone(ByVal frm As ezmsActionBase) As Boolean
        Dim trdExecution = DirectCast(GetType(ezmsActionBase).GetField("m_trdExecution", Flags).GetValue(frm), Threading.Thread)
        Return trdExecution IsNot Nothing AndAlso trdExecution.ThreadState.HasFlag(Threading.ThreadState.Stopped)
    End Function

    ''' <summary>Shows the action window and waits for its FinishAll.</summary>
    Friend Sub RunAction(ByVal frm As ezmsActionBase)
        Dim bolDone As Boolean = False
        AddHandler frm.ActionCompleted, Sub(b) bolDone = True
        frm.Show()
        WaitFor(Function() bolDone)
        Application.DoEvents()
    End Sub
End Module
