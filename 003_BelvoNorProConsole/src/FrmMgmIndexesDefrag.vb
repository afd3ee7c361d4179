Option Explicit On
Option Strict On

Imports WeifenLuo.WinFormsUI.Docking
Imports System.Reflection

''' <summary>
''' Index defrag panel. Forwards database selections to the embedded index control on the caller's
''' thread, with no background load.
''' </summary>
Public Class FrmMgmIndexesDefrag

#Region " Private Properties "

    Private m_objSelectedItem As TreeSelection
    Private ReadOnly Property SelectedItem() As TreeSelection
        Get
            Return m_objSelectedItem
        End Get
    End Property

#End Region

#Region " Public Methods "

    Private m_objRefreshValuesLock As New Object
    Public Sub RefreshValues(ByVal objSelectedItem As TreeSelection)
        Try
            ' Loading runs inside the lock, so overlapping calls run one after another rather than
            ' side by side.
            SyncLock m_objRefreshValuesLock
                m_objSelectedItem = objSelectedItem
                LoadValues()
            End SyncLock
        Catch ex As Exception
            'Discard
        End Try
    End Sub

    Private Sub LoadValues()
        ' Errors are logged with the class and method name and not shown to the user.
        Try
            ' Cleared first so a null or non-database selection leaves the control empty.
            ClearValues()
            If SelectedItem Is Nothing Then Exit Sub

            If SelectedItem.SelectionType <> TreeSelection.TreeSelectionTypeEnum.Database Then Exit Sub

            usrIndexDefrag.RefreshValues(SelectedItem)

        Catch ex As System.Exception
            'We don't want it crashing if there is an error in this code
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Public Sub ClearValues()
        Try
            usrIndexDefrag.ClearValues()
        Catch ex As Exception
            'We don't want it crashing if there is an error in this code
        End Try
    End Sub
    Public Sub PrepareCloseForm()
        Try

            'Select the server paren as form closed
            EnterpriseModule.GlobalTreeServer.Focus()
            ' A panel limited to floating gets DockBottom back so it can dock when shown again.
            If Me.DockAreas = DockAreas.Float Then Me.DockHandler.DockAreas = DockAreas.DockBottom

        Catch ex As Exception
            'We don't want it crashing if there is an error in this code
        End Try
    End Sub
#End Region

#Region " Event Handlers "
    Private Sub lblPanelFloat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPanelFloat.Click
        'Force dockstate to float
        Try
            If Me.DockState <> DockState.Float Then Me.DockState = DockState.Float

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' The embedded control is closed along with the form; errors here are ignored.
            usrIndexDefrag.Close()
        Catch ex As Exception
            'Don't show errors
        End Try
    End Sub

#End Region

End Class
