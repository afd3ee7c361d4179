Imports BelvoNor.Engine.Pro

''' <summary>
''' A command prompt on a managed server's host: each command typed is run there through
''' xp_cmdshell (SQLServerBASE.CommandShell) and its output lines are appended below it.
''' </summary>
Public Class ezmsCommandShell
    Private m_strServerName As String

    Public Sub New(ByVal strServerName As String)
        InitializeComponent()
        m_strServerName = strServerName
        Me.Text = " Command Shell: " & strServerName
    End Sub

    Private Sub txtCommand_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCommand.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        e.SuppressKeyPress = True
        Try
            Dim strCommand As String = Trim(Me.txtCommand.Text)
            If strCommand = "" Then Exit Sub

            Me.Cursor = Cursors.WaitCursor
            Me.txtOutput.AppendText("[" & m_strServerName & "]> " & strCommand & vbCrLf)
            ' CommandShell returns the error message as its only line when the command fails.
            For Each strLine As String In EnterpriseModule.Servers.Item(m_strServerName).CommandShell(strCommand, 60)
                Me.txtOutput.AppendText(strLine.TrimEnd(ControlChars.Cr, ControlChars.Lf) & vbCrLf)
            Next
            Me.txtOutput.AppendText(vbCrLf)
            Me.txtCommand.Clear()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
