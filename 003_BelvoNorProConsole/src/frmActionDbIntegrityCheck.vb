''' <summary>
''' Runs a consistency check on each selected database in turn, using a repair type and index flag
''' fixed at construction. Each database gets its own Start/Finish pair, so a failure is recorded
''' and the loop moves on. Non-database selections are skipped, and FinishAll always closes the run.
''' </summary>
Public Class frmActionDbIntegrityCheck
    Inherits BelvoNor.Pro.Console.ezmsActionBase

    Private m_enuRepairType As BelvoNor.engine.Base.DatabaseBASE.IntegrityRepairType
    Private ReadOnly Property RepairType() As BelvoNor.engine.Base.DatabaseBASE.IntegrityRepairType
        Get
            Return Me.m_enuRepairType
        End Get
    End Property
    Private m_bolWithIndex As Boolean
    Private ReadOnly Property WithIndex() As Boolean
        Get
            Return Me.m_bolWithIndex
        End Get
    End Property

    ''' <summary>
    ''' When the caller leaves out bolWithIndex it defaults to True, so the check covers indexes
    ''' unless False is passed explicitly.
    ''' </summary>
    Public Sub New(ByRef colSelectedItems As TreeSelectionCollection, ByVal enuRepairType As BelvoNor.engine.Base.DatabaseBASE.IntegrityRepairType, Optional ByVal bolWithIndex As Boolean = True)
        MyBase.new(colSelectedItems, "Database Integrity Check", False, False, True)
        Me.InitializeComponent()
        Control.CheckForIllegalCrossThreadCalls = False
        Me.Text = " Executing: " & ActionTitle
        Me.m_enuRepairType = enuRepairType
        Me.m_bolWithIndex = bolWithIndex
    End Sub


    Protected Overrides Sub StartExecution()
        Try
            Me.StartAll()
            For Each objSelection As TreeSelection In MyBase.SelectedItems
                If objSelection.SelectionType = TreeSelection.TreeSelectionTypeEnum.Database Then

                    Me.Start("Starting " & objSelection.DatabaseName & " (" & objSelection.ServerName & ") integrity check")
                    Try
                        ' The repair type and index flag come from read-only properties, so every
                        ' database in the run is checked with the same options.
                        Servers(objSelection.ServerName).Databases.Item(objSelection.DatabaseName).DoIntegrityCheck(Me.RepairType, Me.WithIndex)
                        Me.Finish(True)
                    Catch objException As Exception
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
