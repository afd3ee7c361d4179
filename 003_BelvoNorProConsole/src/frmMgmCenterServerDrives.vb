Imports System.Threading
Imports dotnetCHARTING.WinForms
Imports BelvoNor.Engine.Base

Public Class frmMgmCenterServerDrives
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

#Region "Class Members"

    ''' <summary>
    ''' Holds only the most recently started load thread of this instance of this form.
    ''' </summary>
    Private m_trdValues As Thread
    ''' <summary>
    ''' Generation token of this instance. Each refresh replaces it, and any older load
    ''' thread that sees a different value stops at its next check.
    ''' </summary>
    Private m_uidSync As Guid
    Private m_objSelectedItem As TreeSelection
    Private m_objRefreshValuesLock As New Object
    Private Delegate Sub DrawDriveDelegate(ByVal strDrive As String, ByVal lngTotalSize As Long, ByVal lngDataSize As Long, ByVal lngLogSize As Long, ByVal lngFreeSize As Long)
    Public Delegate Sub ClearValuesDelegate()

#End Region

#Region "Class Properties"

    Private ReadOnly Property SelectedItem() As TreeSelection
        Get
            Return Me.m_objSelectedItem
        End Get
    End Property

#End Region

#Region "Public Methods"

    Public Sub RefreshValues(ByVal objSelectedItem As TreeSelection)
        ' Serialises refreshes, so setting the selection, the token and the thread happens as one
        ' step.
        SyncLock Me.m_objRefreshValuesLock
            Try
                Me.m_objSelectedItem = objSelectedItem

                Me.m_uidSync = Guid.NewGuid
                Me.m_trdValues = New Thread(AddressOf Me.LoadValuesAsync)
                ' Hides a spinner left by an earlier load. That load's Finally will not stop it
                ' once the token has changed.
                EnterpriseModule.StopLoadingPic(Me.picLoading)
                Me.m_trdValues.Start()

            Catch ex As Exception

            End Try
        End SyncLock
    End Sub

#End Region

#Region "Private Methods"

    Private Sub LoadValuesAsync()
        ' Captured before any work, so every later comparison tells whether a newer refresh has
        ' started since.
        Dim uidSync As Guid = Me.m_uidSync
        Dim objSelectedItem As TreeSelection = Me.SelectedItem
        ' Exiting here skips the Finally. Nothing has been shown yet, and RefreshValues already
        ' stopped the spinner.
        If objSelectedItem Is Nothing Then Exit Sub
        ' Exit if we clicked on another node
        If objSelectedItem.SelectionType <> TreeSelection.TreeSelectionTypeEnum.Server Then Exit Sub
        Try
            ' Exit the thread if somewhere requested termination
            If uidSync <> Me.m_uidSync Then
                Exit Sub
            End If
            ' Start the loading Pic
            Me.Invoke(New EnterpriseModule.StartLoadingPicDelegate(AddressOf EnterpriseModule.StartLoadingPic), Me.pnlContent.Location, Me.picLoading, False)
            ' Exit the thread if somewhere requested termination
            If uidSync <> Me.m_uidSync Then
                Exit Sub
            End If
            ' Clear previous values
            Me.Invoke(New ClearValuesDelegate(AddressOf Me.ClearValues))

            'Try to establish a connection to selected instance
            Try
                'Abort if something failed
                If Not CType(EnterpriseModule.Servers.Item(objSelectedItem.ServerName), SQLServerBASE).IsConnected Then Throw New Exception("Unable to establish connection to the server")
                ' Drives are drawn in drive letter order, one chart each.
                For Each objDrive As LogicalDrive In CType(EnterpriseModule.Servers.Item(objSelectedItem.ServerName), SQLServerBASE).Extended.LogicalDrivesSorted(LogicalDriveCollection.SortOrderEnum.ASC)
                    ' Exit the thread if somewhere requested termination
                    If uidSync <> Me.m_uidSync Then
                        Exit Sub
                    End If
                    ' Invoke waits for DrawDrive to finish on the UI thread before the next token
                    ' check. The DataSize and LogSize arguments are read on this worker thread
                    ' before the call.
                    Me.pnlContent.Invoke(New DrawDriveDelegate(AddressOf Me.DrawDrive), objDrive.Drive, objDrive.TotalBytes, CType(EnterpriseModule.Servers.Item(objSelectedItem.ServerName), SQLServerBASE).DataSize(objDrive.Drive), CType(EnterpriseModule.Servers.Item(objSelectedItem.ServerName), SQLServerBASE).LogSize(objDrive.Drive), objDrive.FreeBytes)
                Next

            Catch exConnect As Exception
                If uidSync = Me.m_uidSync AndAlso Not Me.IsDisposed AndAlso Not TypeOf exConnect Is ThreadAbortException Then MsgBox(exConnect.Message, MsgBoxStyle.Exclamation)
            End Try

        Catch ex As Exception
        Finally
            ' Exit the thread if somewhere requested termination
            If uidSync = Me.m_uidSync Then
                ' Stop the loading Pic
                ' BeginInvoke: the Abort in FormClosed can hold the UI thread until this Finally ends.
                Try
                    Me.BeginInvoke(New EnterpriseModule.StopLoadingPicDelegate(AddressOf EnterpriseModule.StopLoadingPic), Me.picLoading)
                Catch exStop As Exception
                End Try
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. Other is derived from the rest, e.g. total 500 GB, free 200 GB, data
    ''' 150 GB, log 50 GB gives other 100 GB.
    ''' </summary>
    Private Sub DrawDrive(ByVal strDrive As String, ByVal lngTotalSize As Long, ByVal lngDataSize As Long, ByVal lngLogSize As Long, ByVal lngFreeSize As Long)
        Try
            'Create a Chart object
            Dim objChart As New dotnetCHARTING.WinForms.Chart()
            'Defined licensed string.
            objChart.Application = "YOUR-DOTNETCHARTING-LICENSE-KEY"
            objChart.ApplicationDNC = "YOUR-DOTNETCHARTING-LICENSE-KEY"
            'Set the chart type
            objChart.Type = dotnetCHARTING.WinForms.ChartType.Pie
            objChart.Use3D = True
            'Add a chart title
            objChart.Title = "Drive " & strDrive & " - " & EnterpriseModule.FormatBytes(lngTotalSize, True)
            objChart.Dock = DockStyle.Top
            'Add some transparency so you can see the shadows underneath them.
            objChart.DefaultSeries.DefaultElement.Transparency = 20
            ' This name is the key used below to avoid adding a second chart for the same drive.
            objChart.Name = "Drive_" & strDrive
            'Set the Position and Orientation of the LegendBox
            objChart.LegendBox.Position = dotnetCHARTING.WinForms.TitleBoxPosition.Left
            objChart.LegendBox.Orientation = dotnetCHARTING.WinForms.Orientation.Right
            'Set the image size
            objChart.Width = 240
            objChart.Height = 240
            '  Set different colors for the element.
            objChart.Palette(0) = Color.FromArgb(198, 211, 50)
            objChart.Palette(1) = Color.FromArgb(245, 168, 100)
            objChart.Palette(2) = Color.FromArgb(249, 242, 155)
            objChart.Palette(3) = Color.FromArgb(167, 211, 239)
            Dim objSeries As dotnetCHARTING.WinForms.Series = Nothing
            Dim objElement As Element = Nothing
            objSeries = New Series(EnterpriseModule.FormatBytes(lngDataSize, True))
            objElement = New Element("Data", lngDataSize)
            objElement.ToolTip = "Data Size" & vbCrLf & EnterpriseModule.FormatBytes(lngDataSize, True)
            objSeries.Elements.Add(objElement)
            objSeries.LegendEntry.Value = "Data"
            objChart.SeriesCollection.Add(objSeries)
            objSeries = New Series(EnterpriseModule.FormatBytes(lngLogSize, True))
            objElement = New Element("Log", lngLogSize)
            objElement.ToolTip = "Log Size" & vbCrLf & EnterpriseModule.FormatBytes(lngLogSize, True)
            objSeries.Elements.Add(objElement)
            objSeries.LegendEntry.Value = "Log"
            objChart.SeriesCollection.Add(objSeries)
            objSeries = New Series(EnterpriseModule.FormatBytes(lngTotalSize - lngFreeSize - lngDataSize - lngLogSize, True))
            objElement = New Element("Other", lngTotalSize - lngFreeSize - lngDataSize - lngLogSize)
            objElement.ToolTip = "Other Files" & vbCrLf & EnterpriseModule.FormatBytes(lngTotalSize - lngFreeSize - lngDataSize - lngLogSize, True)
            objSeries.Elements.Add(objElement)
            objSeries.LegendEntry.Value = "Other"
            objChart.SeriesCollection.Add(objSeries)
            objSeries = New Series(EnterpriseModule.FormatBytes(lngFreeSize, True))
            objElement = New Element("Free", lngFreeSize)
            objElement.ToolTip = "Free Space" & vbCrLf & EnterpriseModule.FormatBytes(lngFreeSize, True)
            objSeries.Elements.Add(objElement)
            objSeries.LegendEntry.Value = "Free"
            objChart.SeriesCollection.Add(objSeries)
            Me.pnlContent.SuspendLayout()
            ' If a chart for this drive already exists, the new one is dropped and never added to
            ' the panel.
            If Me.pnlContent.Controls.Find("Drive_" & strDrive, False).Length = 0 Then
                Me.pnlContent.Controls.Add(objChart)
                objChart.BringToFront()
            End If
        Catch ex As Exception
        Finally
            ' Runs even when an exception comes before SuspendLayout.
            Me.pnlContent.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Called on the UI thread through Invoke before a new set of charts is drawn.
    ''' </summary>
    Public Sub ClearValues()
        Try
            Me.pnlContent.SuspendLayout()
            Dim arrControls(Me.pnlContent.Controls.Count - 1) As Control
            Me.pnlContent.Controls.CopyTo(arrControls, 0)
            Me.pnlContent.Controls.Clear()
            For Each objControl As Control In arrControls
                If Not objControl Is Me.picLoading Then objControl.Dispose()
            Next
        Catch ex As Exception
        Finally
            ' Kept in its own Try so a failure here cannot escape the Finally.
            Try
                Me.pnlContent.ResumeLayout()
            Catch ex2 As Exception
            End Try
        End Try
    End Sub

    Public Sub PrepareCloseForm()
        Try
            ' Focus is moved to the server tree before the panel's dock areas change.
            EnterpriseModule.GlobalTreeServer.Focus()
            If Me.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.Float Then
                Me.DockHandler.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.DockBottom
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lblPanelFloat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPanelFloat.Click
        Try
            ' Already floating, so there is nothing to do.
            If Me.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Float Then Return
            Me.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Float
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub frm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' If happen that this instance has been closed abort the thread associated
            If Not Me.m_trdValues Is Nothing Then
                ' Only the thread held in this form's field is aborted. Older load threads end
                ' through the token check instead.
                Me.m_trdValues.Abort()
                Me.m_trdValues = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
