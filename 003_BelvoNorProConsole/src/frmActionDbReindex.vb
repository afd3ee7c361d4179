''' <summary>
''' Rebuilds or reorganises the indexes of each selected database in turn with DoReindex. The
''' settings are public properties that the caller sets before execution; StartExecution reads them
''' for each database, so all databases in one run share them. Each database is its own Start/Finish
''' step, so a failure is logged and the next database still runs.
''' </summary>
Public Class frmActionDbReindex
    Inherits ezmsActionBase

    Private m_bolWithRebuild As Boolean
    Public Property WithRebuild() As Boolean
        Get
            Return Me.m_bolWithRebuild
        End Get
        Set(ByVal value As Boolean)
            Me.m_bolWithRebuild = value
        End Set
    End Property
    Private m_bolWithSimpleMode As Boolean
    Public Property WithSimpleMode() As Boolean
        Get
            Return Me.m_bolWithSimpleMode
        End Get
        Set(ByVal value As Boolean)
            Me.m_bolWithSimpleMode = value
        End Set
    End Property
    ''' <summary>
    ''' When True, ManualFillFactor is ignored and DoReindex receives 0 as the fill factor.
    ''' </summary>
    Private m_bolBuildOriginalFillFactor As Boolean
    Public Property OriginalFillFactor() As Boolean
        Get
            Return Me.m_bolBuildOriginalFillFactor
        End Get
        Set(ByVal value As Boolean)
            Me.m_bolBuildOriginalFillFactor = value
        End Set
    End Property
    ''' <summary>
    ''' Used only when OriginalFillFactor is False: with ManualFillFactor 80 and OriginalFillFactor
    ''' False, DoReindex gets 80; with OriginalFillFactor True it gets 0.
    ''' </summary>
    Private m_intBuildManualFillFactor As Integer
    Public Property ManualFillFactor() As Integer
        Get
            Return Me.m_intBuildManualFillFactor
        End Get
        Set(ByVal value As Integer)
            Me.m_intBuildManualFillFactor = value
        End Set
    End Property
    Private m_intScanDensityMargin As Integer
    Public Property ScanDensityMargin() As Integer
        Get
            Return Me.m_intScanDensityMargin
        End Get
        Set(ByVal value As Integer)
            Me.m_intScanDensityMargin = value
        End Set
    End Property
    Private m_bolImmediateShrinkWhenFinished As Boolean
    Public Property ImmediateShrinkWhenFinished() As Boolean
        Get
            Return Me.m_bolImmediateShrinkWhenFinished
        End Get
        Set(ByVal value As Boolean)
            Me.m_bolImmediateShrinkWhenFinished = value
        End Set
    End Property


    Public Sub New(ByRef colSelectedItems As TreeSelectionCollection)
        MyBase.new(colSelectedItems, "Database Index Optimization", False, False, True)
        Me.InitializeComponent()
        Control.CheckForIllegalCrossThreadCalls = False
        Me.Text = " Executing: " & ActionTitle
    End Sub

    Protected Overrides Sub StartExecution()
        Try
            Me.StartAll()
            For Each objSelection As TreeSelection In MyBase.SelectedItems
                If objSelection.SelectionType = TreeSelection.TreeSelectionTypeEnum.Database Then

                    Me.Start("Executing " & objSelection.DatabaseName & " (" & objSelection.ServerName & ") tables reindex")
                    Try
                        ' Argument order is rebuild flag, fill factor, simple-mode flag, scan
                        ' density margin and shrink flag.
                        Servers(objSelection.ServerName).Databases.Item(objSelection.DatabaseName).DoReindex(Me.WithRebuild, If(Me.OriginalFillFactor, 0, Me.ManualFillFactor), Me.WithSimpleMode, Me.ScanDensityMargin, Me.ImmediateShrinkWhenFinished)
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
