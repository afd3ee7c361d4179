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

    Friend Sub WaitFor(ByVal fnDone As Func(Of Boolean))
        Dim started = Now
        Do Until fnDone() OrElse (Now - started).TotalSeconds > 60
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(fnDone(), "timed out")
    End Sub

    ''' <summary>Shows the action window and waits for its FinishAll.</summary>
    Friend Sub RunAction(ByVal frm As ezmsActionBase)
        Dim bolDone As Boolean = False
        AddHandler frm.ActionCompleted, Sub(b) bolDone = True
        frm.Show()
        WaitFor(Function() bolDone)
        Application.DoEvents()
    End Sub
End Module
