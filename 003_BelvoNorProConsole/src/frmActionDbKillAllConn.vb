''' <summary>
''' Lists the current connections of each selected database and, after a Yes/No confirmation, kills
''' them one by one. Each database's check is logged as a step, and each kill is logged as a
''' separate step, so one failed kill does not stop the rest. A database with no connections ends
''' its step at once.
''' </summary>
Public Class frmActionDbKillAllConn
    Inherits ezmsActionBase


    Public Sub New(ByRef colSelectedItems As TreeSelectionCollection)
        MyBase.new(colSelectedItems, "Kill All Database Connections", False, False, True)
        Me.InitializeComponent()
        Control.CheckForIllegalCrossThreadCalls = False
        Me.Text = " Executing: " & ActionTitle
    End Sub

    Protected Overrides Sub StartExecution()
        Try
            Me.StartAll()
            For Each objSelection As TreeSelection In MyBase.SelectedItems
                If objSelection.SelectionType = TreeSelection.TreeSelectionTypeEnum.Database Then

                    Me.Start("Checking database connections")
                    Try
                        ' The collection is read once, so the count in the messages and the
                        ' connections killed come from the same snapshot.
                        Dim colConnections As Engine.Base.ConnectionCollection = Servers(objSelection.ServerName).Databases.Item(objSelection.DatabaseName).Connections
                        If colConnections.Count = 0 Then
                            Me.Finish(True, "No connections to the database were found")
                        Else
                            ' The check step finishes as a success here, before the user is asked,
                            ' so answering No leaves only this success entry and kills nothing.
                            Me.Finish(True, "Found " & colConnections.Count.ToString & " connections to the database")

                            ' MsgBoxResult.Yes and DialogResult.Yes share the value 6, so the cast
                            ' result can be compared with DialogResult.Yes.
                            Dim dlgRes As Windows.Forms.DialogResult = CType(MsgBox("There are currently " & colConnections.Count.ToString & " active connections to the " & objSelection.DatabaseName & " database," & vbCrLf & "Are you sure you wish to 'KILL' all of them?", MsgBoxStyle.YesNo), Windows.Forms.DialogResult)
                            If dlgRes = Windows.Forms.DialogResult.Yes Then
                                ' Each kill gets its own Start/Finish and Try block, so a
                                ' connection that cannot be killed is logged as failed and the
                                ' loop continues.
                                For Each objConn As Engine.Base.Connection In colConnections
                                    Me.Start("Killing connection, spid: " & objConn.SPID.ToString & ", hostname: " & objConn.HostName.ToString & ", loginame: " & objConn.Loginame.ToString)
                                    Try
                                        objConn.Kill()
                                        Me.Finish(True)
                                    Catch objException As Exception
                                        Me.Finish(False, objException.Message)
                                    End Try
                                Next
                            End If

                        End If


                    Catch objException As Exception
                        ' Also catches errors raised while building the kill step text, for
                        ' example when a connection's HostName or Loginame is Nothing, which ends
                        ' that database's remaining kills.
                        Me.Finish(False, objException.Message)
                    End Try

                End If
            Next
        Catch objException As Exception
            Me.Finish(False, objException.Message)
        Finally
            Me.FinishAll()
        End Try
    End Sub
End Class
