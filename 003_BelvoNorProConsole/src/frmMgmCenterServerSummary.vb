Option Explicit On
Option Strict On

Imports System.Threading
Imports WeifenLuo.WinFormsUI.Docking
''' <summary>
''' Server summary panel. Loads the selected server's summary on a background thread and shows it in
''' the property grid.
''' </summary>
Public Class frmMgmCenterServerSummary
#Region " Variable Declarations "
    ''' <summary>
    ''' Each instance of this form has its own thread slot. Only the most recently started
    ''' thread is held here.
    ''' </summary>
    Private m_trdValues As System.Threading.Thread

    'Used to make sure no LoadValues operations are occuring after it have been cancelled
    Private m_uidSync As Guid

    Private Delegate Sub LoadSummaryInfoDelegate(ByVal objServerSummary As BelvoNor.Engine.Pro.SQLServerSummary)
    Public Delegate Sub ClearValuesDelegate()

#End Region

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

            'This is a good example of where we dont want simultanously executing threads
            SyncLock m_objRefreshValuesLock
                m_objSelectedItem = objSelectedItem

                ' A fresh token per call makes any load still running see a mismatch at its
                ' checkpoints and quit.
                m_uidSync = System.Guid.NewGuid

                'Start a seperate thread to get the summary info
                'This way we dont tie up the main UI thread otherwise the rest of the program appears to freeze
                m_trdValues = New System.Threading.Thread(AddressOf LoadValuesAsync)
                ' Earlier threads are not stopped here; they exit at their token checks. Selecting
                ' server A then B quickly starts two threads, and only B's reaches the grid.
                m_trdValues.Start()
            End SyncLock

        Catch ex As Exception
            'Discard
        End Try
    End Sub

    Private Sub LoadValuesAsync()
        ' Taken once at thread start and compared against the current token before each UI step.
        Dim uidSync As Guid = m_uidSync

        ' Read once so a selection change during the load cannot mix two servers.
        Dim objSelectedItem As TreeSelection = SelectedItem
        If objSelectedItem Is Nothing Then Exit Sub
        If objSelectedItem.SelectionType <> TreeSelection.TreeSelectionTypeEnum.Server Then Exit Sub

        Try
            'Start of control (first checkpoint to make sure we want the values loaded)
            If uidSync <> m_uidSync Then Exit Sub

            'Clear the Values in the Control (in case the new server has no values)
            Me.Invoke(New ClearValuesDelegate(AddressOf ClearValues))

            ' A failed connection throws into the catch below, leaving the grid cleared.
            If Not EnterpriseModule.Servers.Item(objSelectedItem.ServerName).IsConnected Then
                Throw New Exception("Unable to establish connection to the server")
            End If

            'gets the coupled server summary string values
            'gets the servers property grid string values
            Dim objServerSummary As BelvoNor.Engine.Pro.SQLServerSummary
            objServerSummary = EnterpriseModule.Servers(objSelectedItem.ServerName).ServerSummary

            'Last checkpoint before the UI gets updated
            If uidSync <> m_uidSync Then Exit Sub

            'Clear the Values in the Control (in case the new server has no values)
            Me.Invoke(New ClearValuesDelegate(AddressOf ClearValues))

            ' Invoke blocks until the UI thread runs the delegate, so this last check sits right
            ' before the grid is filled.
            If uidSync <> m_uidSync Then Exit Sub

            'Add the values to the UI
            'Do not delete/comment out uidsync checking since required for memory cleanup 
            'and stop deadlock between settingpropertyvalue/property grid sort of values during hover over and selected item
            Me.Invoke(New LoadSummaryInfoDelegate(AddressOf LoadSummaryInfo), New Object() {objServerSummary})
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread through Invoke.
    ''' </summary>
    Private Sub LoadSummaryInfo(ByVal objServerSummary As BelvoNor.Engine.Pro.SQLServerSummary)

        With objServerSummary
            Try
                'Show summary in property grid
                prpServer.SelectedObject = objServerSummary

            Catch ex As System.Exception
                'We don't want it crashing if there is an error in this code
            End Try
        End With
    End Sub

    Public Sub ClearValues()

        'Clear summary display
        Try
            'Stop displaying any text if want to clear values
            If Not prpServer.SelectedObject Is Nothing Then
                prpServer.SelectedObject = Nothing
            End If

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

    'Stop thread on closing
    Private Sub frm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            'Stop the thread before closing
            If Not m_trdValues Is Nothing Then
                ' Aborts only the thread held in this form's field. Earlier threads rely on the
                ' token to stop.
                m_trdValues.Abort()
                m_trdValues = Nothing
            End If

        Catch ex As Exception
            'Don't show errors
        End Try
    End Sub

#End Region

End Class
