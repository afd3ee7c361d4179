' Shows a dialog for choosing whether to shrink a database's data file, its log file or both,
' along with target sizes. The controls are pre-filled from an optional maintenance rule, or from
' defaults if there is none. The caller reads the user's choices back through the read-only
' properties. OK stays enabled only while at least one box is ticked, and hovering over a box
' explains it in lblRemarks.
Imports BelvoNor.Engine.Pro


Public Class ezmsDbShrinkDialog
    Inherits ezmsPopupDialogOkCancel
    Private m_objRule As MaintenanceRule
    Private ReadOnly Property Rule() As MaintenanceRule
        Get
            Return m_objRule
        End Get
    End Property

    ''' <summary>
    ''' The rule is only read from here; its values are copied into the controls and are never
    ''' written back.
    ''' </summary>
    Public Sub New(Optional ByRef objRule As MaintenanceRule = Nothing)
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This is a shared setting, so it turns off cross-thread checks for every control in the
        ' process, not just this dialog.
        Control.CheckForIllegalCrossThreadCalls = False
        Try
            If Not objRule Is Nothing Then
                m_objRule = objRule
                chkDatabase.Checked = Rule.ActionShrink.ShrinkDatabase
                chkLog.Checked = objRule.ActionShrink.ShrinkLog
                ' A stored size of 0 is treated as "not set" and replaced by 20 (shown next to
                ' lblPercent). For example, a rule holding 0 shows 20, while one holding 35 shows
                ' 35.
                If Rule.ActionShrink.DesiredDatabaseSize = 0 Then
                    numDatabaseSize.Value = 20
                Else
                    numDatabaseSize.Value = Rule.ActionShrink.DesiredDatabaseSize
                End If
                ' The same rule applies to the log size, defaulting to 2 (shown next to lblMB).
                If Rule.ActionShrink.DesiredLogSize = 0 Then
                    numLogSize.Value = 2
                Else
                    numLogSize.Value = Rule.ActionShrink.DesiredLogSize
                End If
            Else
                chkDatabase.Checked = True
                chkLog.Checked = True
                numDatabaseSize.Value = 20
                numLogSize.Value = 2
            End If
            ' Setting Checked in code does not raise Click, so the handlers are called directly to
            ' enable or disable each box's size controls.
            chkDatabase_Click(Me, Nothing)
            chkLog_Click(Me, Nothing)
            ' This is set explicitly because CheckedChanged fires only when Checked actually
            ' changed value.
            MyBase.ButtonOkEnabled = chkDatabase.Checked Or chkLog.Checked
        Catch ex As Exception
            ' Errors are logged rather than thrown, so the dialog still opens with whatever values
            ' were set before the failure.
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Public ReadOnly Property ShrinkDatabase() As Boolean
        Get
            Return chkDatabase.Checked
        End Get
    End Property

    Public ReadOnly Property ShrinkLog() As Boolean
        Get
            Return chkLog.Checked
        End Get
    End Property

    ''' <summary>
    ''' An unticked box returns 0, the same value the constructor reads as "not set". A rule saved
    ''' from this value therefore reopens showing 20.
    ''' </summary>
    Public ReadOnly Property DesiredDatabaseSize() As Integer
        Get
            If ShrinkDatabase Then
                Return CInt(numDatabaseSize.Value)
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property DesiredLogSize() As Integer
        Get
            If ShrinkLog Then
                Return CInt(numLogSize.Value)
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Both boxes share this handler, so OK is disabled only when neither box is ticked.
    ''' </summary>
    Private Sub chkHandles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDatabase.CheckedChanged, chkLog.CheckedChanged
        If chkDatabase.Checked = False And chkLog.Checked = False Then
            MyBase.ButtonOkEnabled = False
        Else
            MyBase.ButtonOkEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' Ties the enabled state of the size label, the numeric box and the percent label to the
    ''' checkbox.
    ''' </summary>
    Private Sub chkDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDatabase.Click
        lblDatabaseSize.Enabled = chkDatabase.Checked
        numDatabaseSize.Enabled = chkDatabase.Checked
        lblPercent.Enabled = chkDatabase.Checked
    End Sub

    Private Sub chkDatabase_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDatabase.MouseEnter
        lblRemarks.Text = "Shrink your database's DATA and LOG file, this option actually does a defrag operation on the physical pages of the database and by doing so - shrinks the database size by eliminating unused free space inside the database files. (Specify the percent of free space in the database after the shrink operation - recommended is 20%)"
    End Sub

    ''' <summary>
    ''' Clears the hover text so it does not linger once the pointer has left the box.
    ''' </summary>
    Private Sub chkDatabase_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDatabase.MouseLeave
        lblRemarks.Text = ""
    End Sub
    ''' <summary>
    ''' Works the same way as the database handler, for the log's size controls and the MB label.
    ''' </summary>
    Private Sub chkLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLog.Click
        lblLogSize.Enabled = chkLog.Checked
        numLogSize.Enabled = chkLog.Checked
        lblMB.Enabled = chkLog.Checked
    End Sub

    Private Sub chkLog_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLog.MouseEnter
        lblRemarks.Text = "Shrinks your database's LOG file, this option physically shrinks the log file of your database while truncating (discaring) all information currently held inside. (The log file intend to fill with uncommited transactions and so - a ""normal"" database shrink just won't do)"
    End Sub

    Private Sub chkLog_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLog.MouseLeave
        lblRemarks.Text = ""
    End Sub

End Class
