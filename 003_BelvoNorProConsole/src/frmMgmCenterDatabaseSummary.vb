' Shows the summary of the database selected in the server tree in a read-only property grid. It
' uses the same token-guarded loader pattern as the properties form. RefreshValues records the
' selection and a new Guid, then starts LoadValuesAsync on its own thread. That thread checks the
' selection and the connection, reads the database's Summary, and clears and fills the grid
' through Invoke on the UI thread. It stops early whenever its token is no longer the current one.
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro


Public Class frmMgmCenterDatabaseSummary


    Private m_objSelectedItem As TreeSelection
    Private ReadOnly Property SelectedItem() As TreeSelection
        Get
            Return m_objSelectedItem
        End Get
    End Property

    ''' <summary>
    ''' Per instance of this form. The token marks the latest RefreshValues call, and
    ''' each loader stops once its copy no longer matches.
    ''' </summary>
    Private m_trdValues As Threading.Thread
    Private m_uidSync As Guid

    'This object is used to lock the thread to avoid to call RefreshValues method
    Private m_objRefreshValuesLock As New Object
    ''' <summary>
    ''' The lock makes the selection and the token change as a pair before the loader thread starts.
    ''' The call does not wait for loading.
    ''' </summary>
    Public Sub RefreshValues(ByVal objSelectedItem As TreeSelection)
        Try
            'Lock unique for one thread
            SyncLock m_objRefreshValuesLock

                m_objSelectedItem = objSelectedItem

                m_uidSync = Guid.NewGuid

                m_trdValues = New Threading.Thread(AddressOf LoadValuesAsync)
                m_trdValues.Start()

            End SyncLock

        Catch ex As Exception
            'Do nothing

        Finally

        End Try
    End Sub

#Region " Refresh Values and Cleav values: Async Methods and Callbacks "


    Private Sub LoadValuesAsync()
        Try
            ' Taken before any other step, so a call that arrives during the fetch below is caught
            ' at the next comparison.
            Dim uidSync As Guid = m_uidSync
            Dim objSelectedItem As TreeSelection = SelectedItem

            If objSelectedItem Is Nothing Then Exit Sub
            ' Any selection type other than Database ends the load and leaves the grid unchanged.
            If objSelectedItem.SelectionType <> TreeSelection.TreeSelectionTypeEnum.Database Then Exit Sub

            If uidSync <> m_uidSync Then Exit Sub
            ' Marshalled with Invoke because the grid may only be changed on the thread that
            ' created it.
            Invoke(New ClearValuesDelegate(AddressOf ClearValues))

            If Not CType(Servers(objSelectedItem.ServerName), SQLServerBASE).IsConnected Then
                ' Caught and ignored below, so the grid simply stays empty.
                Throw New Exception("Unable to establish connection to the server")
            End If

            ' Reading the Summary may take time, so the token is compared again before each UI
            ' step that follows.
            Dim objDatabaseSummary As DatabaseSummary = Servers(objSelectedItem.ServerName).Databases(objSelectedItem.DatabaseName).Summary

            If uidSync <> m_uidSync Then Exit Sub
            Invoke(New ClearValuesDelegate(AddressOf ClearValues))

            If uidSync <> m_uidSync Then Exit Sub
            Invoke(New LoadSummaryInfoDelegate(AddressOf Me.LoadSummaryInfo), objDatabaseSummary)

        Catch ex As Exception
            'Do nothing

        End Try
    End Sub

    Private Sub LoadSummaryInfo(ByVal objDatabaseSummary As DatabaseSummary)
        Try
            ' The grid shows whatever the summary object exposes. No event handler here reacts to
            ' edits.
            prpDatabaseSummary.SelectedObject = objDatabaseSummary
        Catch ex As Exception
        End Try
    End Sub

    Private Delegate Sub LoadSummaryInfoDelegate(ByVal objDatabaseSummary As DatabaseSummary)

    Public Sub ClearValues()
        Try
            ' Resetting only when an object is present avoids a needless redraw.
            If prpDatabaseSummary.SelectedObject IsNot Nothing Then
                prpDatabaseSummary.SelectedObject = Nothing
            End If
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    Public Delegate Sub ClearValuesDelegate()
#End Region

    Public Sub PrepareCloseForm()
        Try
            EnterpriseModule.GlobalTreeServer.Focus()
            ' A panel restricted to floating is switched to bottom docking when the form is
            ' prepared for closing.
            If DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.Float Then DockHandler.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.DockBottom
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    Private Sub lblPanelFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPanelFloat.Click
        Try
            If DockState <> WeifenLuo.WinFormsUI.Docking.DockState.Float Then DockState = WeifenLuo.WinFormsUI.Docking.DockState.Float
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If m_trdValues IsNot Nothing Then
                ' Stops only the thread from the most recent RefreshValues call.
                m_trdValues.Abort()
                m_trdValues = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
