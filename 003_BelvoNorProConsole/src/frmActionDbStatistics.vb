' Runs DoUpdateStatistics on each selected database, one reported Start/Finish step per database,
' and skips selections that are not databases.
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine

Public Class frmActionDbStatistics
    Inherits ezmsActionBase

#Region " - INITIALIZE COMPONENTS - "
    Public Sub New(ByRef colSelectedItems As TreeSelectionCollection)
        MyBase.New(colSelectedItems, "Update Database Statistics")
        'Initialize Designer Components
        Me.InitializeComponent()
        'Allow cross thread calls
        Control.CheckForIllegalCrossThreadCalls = False
        'Form caption modification
        Me.Text = " Executing: " & Me.ActionTitle
    End Sub
#End Region

#Region " - METHOD(s) - "
    ''' <summary>
    ''' A failed update is reported for that database only and the loop continues. FinishAll runs in
    ''' Finally whether or not the outer catch fires.
    ''' </summary>
    Protected Overrides Sub StartExecution()
        Try
            'Start execution
            Me.StartAll()
            'Loops troug the selected node collection
            For Each objSelection As TreeSelection In Me.SelectedItems
                'Check for database selection type
                If objSelection.SelectionType = TreeSelection.TreeSelectionTypeEnum.Database Then
                    Me.Start("Executing " & objSelection.DatabaseName & " (" & objSelection.ServerName & ") statistics update")
                    Try
                        ' The database is looked up by server and database name through
                        ' EnterpriseModule.Servers each time, rather than taken from the selection
                        ' object.
                        EnterpriseModule.Servers(objSelection.ServerName).Databases(objSelection.DatabaseName).DoUpdateStatistics()
                        Me.Finish(True)
                    Catch ex As Exception
                        Me.Finish(False, ex.Message)
                    End Try
                End If
            Next
        Catch ex As Exception
            Me.Finish(False, ex.Message)
        Finally
            Me.FinishAll()
        End Try
    End Sub
#End Region

End Class
