' Shrinks each selected database through DoShrink and reports one progress step per database. The
' four shrink options are not constructor arguments, so the caller sets ShrinkLog, ShrinkData,
' FreeDataPercent and DesiredLogSize on the form before execution starts. StartExecution passes
' the same values to every database.
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine

Public Class frmActionDbShrink
    Inherits ezmsActionBase

#Region " - MEMBER(S) - "
    ''' <summary>
    ''' Options that are never set keep their defaults of False and 0 and are passed to DoShrink
    ''' unchanged.
    ''' </summary>
    Private m_bolShrinkLog As Boolean
    Private m_bolShrinkData As Boolean
    Private m_intDesiredLogSize As Integer
    Private m_intFreeDataPercent As Integer
#End Region

#Region " - PROPERTIE(S) - "
    Public Property ShrinkLog() As Boolean
        Get
            Return Me.m_bolShrinkLog
        End Get
        Set(ByVal value As Boolean)
            Me.m_bolShrinkLog = value
        End Set
    End Property

    Public Property ShrinkData() As Boolean
        Get
            Return Me.m_bolShrinkData
        End Get
        Set(ByVal value As Boolean)
            Me.m_bolShrinkData = value
        End Set
    End Property

    Public Property DesiredLogSize() As Integer
        Get
            Return Me.m_intDesiredLogSize
        End Get
        Set(ByVal value As Integer)
            Me.m_intDesiredLogSize = value
        End Set
    End Property

    Public Property FreeDataPercent() As Integer
        Get
            Return Me.m_intFreeDataPercent
        End Get
        Set(ByVal value As Integer)
            Me.m_intFreeDataPercent = value
        End Set
    End Property
#End Region

#Region " - INITIALIZE COMPONENTS - "
    Public Sub New(ByRef colSelectedItems As TreeSelectionCollection)
        MyBase.New(colSelectedItems, "Shrink Database")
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
    ''' Only selections of type Database are processed, and others are skipped without a step. The
    ''' outer catch covers errors outside the per-database Try, such as enumerating SelectedItems.
    ''' </summary>
    Protected Overrides Sub StartExecution()
        Try
            'Start execution
            Me.StartAll()
            'Loops troug the selected node collection
            For Each objSelection As TreeSelection In Me.SelectedItems
                'Check for database selection type
                If objSelection.SelectionType = TreeSelection.TreeSelectionTypeEnum.Database Then
                    ' DoShrink takes ShrinkLog, ShrinkData, FreeDataPercent, DesiredLogSize in
                    ' that order, which differs from the field order above. A failure is reported
                    ' for this database only, and the loop continues with the next selection.
                    Me.Start("Executing " & objSelection.DatabaseName & " (" & objSelection.ServerName & ") shrink operation")
                    Try
                        'Execute shrink for database
                        EnterpriseModule.Servers(objSelection.ServerName).Databases(objSelection.DatabaseName).DoShrink(Me.ShrinkLog, Me.ShrinkData, Me.FreeDataPercent, Me.DesiredLogSize)
                        'Finish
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
