' Shows the properties of the database selected in the server tree in a property grid inside a
' dockable panel. RefreshValues stores the selection and a fresh Guid token, then starts
' LoadValuesAsync on a new thread. That thread checks the selection and the connection, fetches
' the database, and passes each grid update to the UI thread through Invoke. Before each update it
' compares its token with the current one, so a newer call replaces an older one. Editing a value
' raises RefreshAllValues, and closing the form aborts the last loader.
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro


Public Class frmMgmCenterDatabaseProperties


    ''' <summary>
    ''' Per instance of this form. Holds the latest loader so FormClosed can abort it.
    ''' </summary>
    Private m_trdValues As Threading.Thread
    ''' <summary>
    ''' Gets a new value on every RefreshValues call, and LoadValuesAsync checks it before each
    ''' Invoke.
    ''' </summary>
    Private m_uidSync As Guid

    Public Event RefreshAllValues()

    Private m_objSelectedItem As TreeSelection
    Private ReadOnly Property SelectedItem() As TreeSelection
        Get
            Return m_objSelectedItem
        End Get
    End Property


    'This object is used to lock the thread to avoid to call RefreshValues method
    Private m_objRefreshValuesLock As New Object
    ''' <summary>
    ''' Selection and token are written together under the lock before the thread starts, so the new
    ''' loader reads a matching pair. Returns at once. Earlier loaders keep running until their next
    ''' token check fails.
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
            ' Copied first, so a later RefreshValues makes this copy stale.
            Dim uidSync As Guid = m_uidSync
            Dim objSelectedItem As TreeSelection = SelectedItem

            If objSelectedItem Is Nothing Then Exit Sub
            ' Selections other than Database exit without touching the grid, so it keeps whatever
            ' it showed before.
            If objSelectedItem.SelectionType <> TreeSelection.TreeSelectionTypeEnum.Database Then Exit Sub

            If uidSync <> m_uidSync Then Exit Sub
            ' Invoke runs ClearValues on the thread that owns the grid and waits for it to finish.
            Invoke(New ClearValuesDelegate(AddressOf ClearValues))

            ' This exception is caught below and ignored, so an unconnected server leaves the grid
            ' empty.
            If Not CType(Servers(objSelectedItem.ServerName), SQLServerBASE).IsConnected Then
                Throw New Exception("Unable to establish connection to the server")
            End If

            ' This fetch can be slow, which is why the token is checked again right after it.
            Dim objDatabase As Database = Servers(objSelectedItem.ServerName).Databases(objSelectedItem.DatabaseName)

            If uidSync <> m_uidSync Then Exit Sub
            Invoke(New ClearValuesDelegate(AddressOf ClearValues))

            If uidSync <> m_uidSync Then Exit Sub
            ' Properties are loaded before FixGridValues runs, because that method selects an item
            ' in the grid this call fills.
            Invoke(New LoadPropertiesDelegate(AddressOf Me.LoadProperties), objDatabase.Properties)

            If uidSync <> m_uidSync Then Exit Sub
            Invoke(New FixGridValuesDelegate(AddressOf Me.FixGridValues), objDatabase.Name)

        Catch ex As Exception
            'Do nothing

        End Try
    End Sub

    Private Sub LoadProperties(ByVal objDatabaseProperties As DatabasePropertiesBASE)
        Try
            prpProperties.SelectedObject = objDatabaseProperties

        Catch ex As Exception
            'Do nothing

        End Try
    End Sub

    Private Sub FixGridValues(ByVal strDatabaseName As String)
        Try
            ' The Status item is found with EnterpriseModule.FindPropertyGridItem and made the
            ' selected row.
            prpProperties.SelectedGridItem = EnterpriseModule.FindPropertyGridItem(prpProperties, "Status")

            ' ToLower makes the match ignore case: "MSDB" becomes "msdb" and disables the grid,
            ' while any other name enables it.
            Select Case strDatabaseName.ToLower
                Case "master", "msdb", "tempdb"
                    prpProperties.Enabled = False
                Case Else
                    prpProperties.Enabled = True
            End Select

        Catch ex As Exception
            'Do nothing

        End Try
    End Sub

    Private Delegate Sub LoadPropertiesDelegate(ByVal objDatabaseProperties As DatabasePropertiesBASE)
    Private Delegate Sub FixGridValuesDelegate(ByVal strDatabaseName As String)

    Public Sub ClearValues()
        Try
            ' Only resets the grid when something is shown.
            If prpProperties.SelectedObject IsNot Nothing Then
                prpProperties.SelectedObject = Nothing
            End If
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    Public Delegate Sub ClearValuesDelegate()

#End Region

    Private Sub prpProperties_PropertyValueChanged(ByVal s As Object, ByVal e As PropertyValueChangedEventArgs) Handles prpProperties.PropertyValueChanged
        ' Every edited value raises this event, so listeners outside this form can reload their
        ' own views.
        RaiseEvent RefreshAllValues()
    End Sub

    ''' <summary>
    ''' Gives focus back to the server tree and changes float-only docking to DockBottom.
    ''' </summary>
    Public Sub PrepareCloseForm()
        Try
            EnterpriseModule.GlobalTreeServer.Focus()
            If DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.Float Then DockHandler.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.DockBottom
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    Private Sub lblPanelFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPanelFloat.Click
        Try
            If DockState <> WeifenLuo.WinFormsUI.Docking.DockState.Float Then DockState = WeifenLuo.WinFormsUI.Docking.DockState.Float
        Catch ex As Exception
            ' Unlike the silent handlers elsewhere, a docking failure here is shown to the user.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If m_trdValues IsNot Nothing Then
                ' Only the thread from the last RefreshValues is held, so that is the only one
                ' aborted.
                m_trdValues.Abort()
                m_trdValues = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub


End Class
