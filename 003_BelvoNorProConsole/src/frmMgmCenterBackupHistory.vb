' Docked panel that shows backup history for the selected server or database. RefreshValues
' records the selection and clears the backup control before deciding anything, so a null or
' non-Server/Database selection leaves the panel blank. Valid selections go to UsrMcDbBackup1
' along with their server name. Errors in these methods are caught and ignored, apart from the
' float click, which shows a message box.
Imports System.Windows.Forms

Public Class frmMgmCenterBackupHistory

#Region "Private members"
    Private m_objSelectedItem As TreeSelection
#End Region


#Region "Public members"
    Private ReadOnly Property SelectedItem() As TreeSelection
        Get
            Return m_objSelectedItem
        End Get
    End Property
#End Region

#Region "Public Methods"
    Public Sub RefreshValues(ByVal objSelectedItem As TreeSelection)
        Try
            m_objSelectedItem = objSelectedItem

            ' Clearing comes before the type checks, so rows from the previous node never remain
            ' after an early exit.
            ClearValues()

            If SelectedItem Is Nothing Then
                Exit Sub
            End If

            If Not (SelectedItem.SelectionType = TreeSelection.TreeSelectionTypeEnum.Server) And Not (SelectedItem.SelectionType = TreeSelection.TreeSelectionTypeEnum.Database) Then
                Exit Sub
            End If


            UsrMcDbBackup1.RefreshValues(SelectedItem, SelectedItem.ServerName)

        Catch ex As Exception

        End Try

    End Sub

    Public Sub ClearValues()

        Try
            UsrMcDbBackup1.ClearValues()

        Catch ex As Exception

        End Try
    End Sub


    Public Sub PrepareCloseForm()
        Try
            EnterpriseModule.GlobalTreeServer.Focus()

            ' When floating is the only allowed dock area, it is swapped for bottom docking.
            If Me.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.Float Then
                Me.DockHandler.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.DockBottom
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Form events"

    Private Sub lblPanelFloat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPanelFloat.Click
        Try
            If Not Me.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Float Then
                Me.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Float
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    Private Sub frm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try

            ' Closing the form also closes the embedded control; any failure there is discarded.
            UsrMcDbBackup1.Close()

        Catch ex As Exception

        End Try
    End Sub


#End Region


End Class
