' Confirms what happens to the servers selected in the global server tree: disconnect them, or
' remove them with the option to detach rules and remove SQL management. The OK handler checks the
' choice and turns the radio buttons and check boxes into two flags. It then opens the removal
' action form with the selected items and those flags, and only after that runs the base OK
' handling.
#Region " imports "
Imports System.ComponentModel
Imports BelvoNor.Pro.Framework.Common
Imports BelvoNor.Pro.BO
Imports BelvoNor.Pro.Console.Gui


#End Region

Public Class ezmsRemoveServer

#Region " Fields "

#End Region

#Region " Properties "
#End Region


#Region " Methods "
    Protected Overrides Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            ' With Remove chosen and neither box ticked, the exception goes straight to the catch
            ' block, so the action form never opens and the error is logged.
            If (radRemove.Checked AndAlso (Not chkDetachRules.Checked And Not chkRemoveSQLManage.Checked)) Then
                Throw New Exception("Please select at least one remove option")
            End If

            Dim Remove As Boolean = False
            Dim RemoveRules As Boolean = False

            ' Disconnect ignores both check boxes, so ticks left over from a Remove choice do not
            ' reach the flags.
            If (radDisconnect.Checked) Then
                Remove = False
                RemoveRules = False
            Else
                Remove = Me.chkRemoveSQLManage.Checked
                RemoveRules = Me.chkDetachRules.Checked
            End If


            Dim frmAction As New frmActionRemoveServer(EnterpriseModule.GlobalTreeServer.SelectedItems, Remove, RemoveRules)
            frmAction.Show()
            frmAction.Focus()
            ' The base handler runs only after the action form is shown; any earlier exception
            ' skips it.
            MyBase.BtnOk_Click(sender, e)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    Private Sub chk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDetachRules.CheckedChanged, chkRemoveSQLManage.CheckedChanged
        ' Ticking SQL management removal also ticks rule detaching and locks that box. Unticking
        ' it unlocks the box but leaves it ticked.
        Me.chkDetachRules.Enabled = Not (Me.chkRemoveSQLManage.Checked)
        If (Me.chkRemoveSQLManage.Checked) Then
            Me.chkDetachRules.Checked = True
        End If

    End Sub

#End Region

#Region " Ctor "
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Running the radio handler once makes the check boxes' enabled state match the designer's
        ' initial radio selection.
        Me.rad_CheckedChanged(Me, Nothing)
    End Sub
#End Region

    Private Sub rad_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radDisconnect.CheckedChanged, radRemove.CheckedChanged
        ' Both boxes are usable only while Remove is selected.
        Me.chkRemoveSQLManage.Enabled = Me.radRemove.Checked
        Me.chkDetachRules.Enabled = Me.radRemove.Checked

    End Sub
End Class
