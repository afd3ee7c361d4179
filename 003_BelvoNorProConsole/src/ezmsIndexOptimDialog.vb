#Region " Start of the Module "
'    Unit Name		:	ezmsIndexOptimDialog()
'    Initial creation	:	March 02/2008
'    Purpose		    :	563	Provide smart index optimization based on index fragmentation detection algorithms
'
'    Revisions	     	
'	11/ 4/2008 Friday 11 Apr 08@ 09:49:35	229	UI enhancement (for Pro)

#End Region

''' <summary>
''' Dialog that collects index optimization choices: defragment or rebuild, fill factor, simple
''' recovery, scan density margin and shrinking afterwards. Callers read the choices through the
''' read-only properties, which query the controls live.
''' </summary>
Public Class ezmsIndexOptimDialog
    Inherits ezmsPopupDialogOkCancel

    Public Sub New()
        InitializeComponent()

        ' The handler is called once by hand so the rebuild panel matches the designer's initial
        ' radio choice before any CheckedChanged fires.
        radiobuttongs_CheckChange(Me, Nothing)

    End Sub

    Public ReadOnly Property DefragOnly As Boolean
        Get
            Return radDefrag.Checked
        End Get
    End Property

    Public ReadOnly Property Rebuild As Boolean
        Get
            Return radRebuild.Checked
        End Get
    End Property

    Public ReadOnly Property RebuildOriginalFillFactor As Boolean
        Get
            Return Rebuild AndAlso radFillOriginal.Checked
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 for defragment or original fill factor; a rebuild with numFillFactor at 80 returns
    ''' 80.
    ''' </summary>
    Public ReadOnly Property RebuildFillFactor As Integer
        Get
            If DefragOnly Then
                Return 0
            ElseIf RebuildOriginalFillFactor Then
                Return 0
            Else
                Return CInt(numFillFactor.Value)
            End If

        End Get
    End Property


    Public ReadOnly Property UseSimpleRecovery As Boolean
        Get
            Return chkSimpleRecovery.Checked
        End Get
    End Property


    Public ReadOnly Property ScanDensityMargin As Integer
        Get
            Return CInt(numScanDensity.Value)
        End Get
    End Property
    Public ReadOnly Property ImmediateShrinkWhenFinished As Boolean
        Get
            Return chkImmediateShrink.Checked
        End Get
    End Property
    ''' <summary>
    ''' Both radios share this handler, so either toggle refreshes the panel.
    ''' </summary>
    Private Sub radiobuttongs_CheckChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radDefrag.CheckedChanged, radRebuild.CheckedChanged
        pnlRebuildOptions.Enabled = radRebuild.Checked
    End Sub
End Class
