' Shows a dialog where the user picks an integrity-check repair level and whether indexes are
' checked. The constructor fills the controls from a passed maintenance rule's integrity action,
' or falls back to fast repair with index checking. The caller reads the choices back through
' RepairWithIndex and RepairType. Mouse-enter and mouse-leave handlers show help text for each
' option in the remarks label while the pointer is over it.
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base
Imports System.Windows.Forms


Public Class ezmsOptimIntegrityDialog
    Inherits ezmsPopupDialogOkCancel

    ''' <summary>
    ''' Stays Nothing when the constructor gets no rule. Only the constructor reads it, through the
    ''' Rule property.
    ''' </summary>
    Private m_objRule As MaintenanceRule

    Public ReadOnly Property RepairWithIndex() As Boolean
        Get
            Return chkIndexes.Checked
        End Get
    End Property

    ''' <summary>
    ''' The answer comes from the radio buttons alone. If neither fast nor rebuild is checked,
    ''' including when no button is checked at all, the result is REPAIR_ALLOW_DATA_LOSS.
    ''' </summary>
    Public ReadOnly Property RepairType() As DatabaseBASE.IntegrityRepairType
        Get
            If radRepairFast.Checked Then
                Return DatabaseBASE.IntegrityRepairType.REPAIR_FAST
            ElseIf radRepairRebuild.Checked Then
                Return DatabaseBASE.IntegrityRepairType.REPAIR_REBUILD
            Else
                Return DatabaseBASE.IntegrityRepairType.REPAIR_ALLOW_DATA_LOSS
            End If
        End Get
    End Property

    Private ReadOnly Property Rule() As MaintenanceRule
        Get
            Return m_objRule
        End Get
    End Property

    ''' <summary>
    ''' InitializeComponent must run first so the checkbox and radio buttons exist before they are
    ''' set.
    ''' </summary>
    Public Sub New(Optional ByRef objRule As MaintenanceRule = Nothing)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            If objRule IsNot Nothing Then
                m_objRule = objRule
                'configure dialog controls
                chkIndexes.Checked = Rule.ActionIntegrity.WithIndex
                ' A repair type outside these three cases leaves every radio button unchecked, so
                ' RepairType would then report REPAIR_ALLOW_DATA_LOSS.
                Select Case Rule.ActionIntegrity.RepairType
                    Case DatabaseBASE.IntegrityRepairType.REPAIR_FAST
                        radRepairFast.Checked = True
                    Case DatabaseBASE.IntegrityRepairType.REPAIR_REBUILD
                        radRepairRebuild.Checked = True
                    Case DatabaseBASE.IntegrityRepairType.REPAIR_ALLOW_DATA_LOSS
                        radRepairDataLoss.Checked = True
                End Select
            Else
                'set default selections
                radRepairFast.Checked = True
                chkIndexes.Checked = True
            End If
            ' Runs after either branch, but is skipped if an earlier statement throws.
            Me.ButtonOkEnabled = True


        Catch ex As Exception
            ' The exception is logged rather than rethrown, so the dialog still opens with
            ' whatever had been set before the failure.
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Each option has an enter and leave pair. Enter shows its explanation in lblRemarks, and
    ''' leave clears the label again.
    ''' </summary>
    Private Sub chkIndexes_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIndexes.MouseEnter
        lblRemarks.Text = "Specifies weather or not the nonclustered indexes for nonsystem tables should be checked. If you choose not to check the indexes, the integrity check duration will decrease. (Note that the system tables indexes will always be checked)"
    End Sub

    Private Sub chkIndexes_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIndexes.MouseLeave
        lblRemarks.Text = ""
    End Sub


    Private Sub radRepairFast_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRepairFast.MouseEnter
        lblRemarks.Text = "Performs minor, nontime-consuming repair actions such as repairing extra keys in nonclustered indexes. These repairs can be done quickly and without risk of data loss."
    End Sub

    Private Sub radRepairFast_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRepairFast.MouseLeave
        lblRemarks.Text = ""
    End Sub

    Private Sub radRepairRebuild_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRepairRebuild.MouseEnter
        lblRemarks.Text = "Performs all repairs done by REPAIR_FAST and includes time-consuming repairs such as rebuilding indexes. These repairs can be done without risk of data loss."
    End Sub

    Private Sub radRepairRebuild_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRepairRebuild.MouseLeave
        lblRemarks.Text = ""
    End Sub

    ''' <summary>
    ''' The help text for the riskiest level is the only one that warns of possible data loss.
    ''' </summary>
    Private Sub radRepairDataLoss_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRepairDataLoss.MouseEnter
        lblRemarks.Text = "Performs all repairs done by REPAIR_REBUILD and includes allocation and deallocation of rows and pages for correcting allocation errors, structural row or page errors, and deletion of corrupted text objects. These repairs can result in some data loss."
    End Sub

    Private Sub radRepairDataLoss_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRepairDataLoss.MouseLeave
        lblRemarks.Text = ""
    End Sub
End Class
