' Hosts a docking workspace of up to eight server monitoring panels (summary, alerts, databases,
' services, drives, backup history, connections, locks) and keeps them in step with the server
' chosen in the global tree. Each panel is created on first use through a lazy property, and a
' fresh instance replaces it once it has been disposed. Load rebuilds the arrangement from a saved
' XML layout in the application folder, or from an embedded default layout, or failing both from
' fixed dock positions. Every layout load resolves panels through DeserializeDockContent. Tree
' selection changes, menu toggles and refreshes all end in RefreshValues, which pushes the current
' selection only to panels that are currently docked or floating.
Imports System.IO
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Reflection

Imports BelvoNor.Pro.Common
Imports System.Xml.XPath
Imports System.Windows.Forms

Imports WeifenLuo.WinFormsUI.Docking

Public Class frmMgmCenterServer
    Inherits frmMdiBaseForm
#Region "Instance Variables"
    ''' <summary>
    ''' Panel instances stay Nothing until a property or the layout loader first asks for them;
    ''' RefreshValues, ClearValues and CloseAllPanels read these fields directly so they never
    ''' create a panel.
    ''' </summary>
    Private m_objServerSummary As frmMgmCenterServerSummary
    Private m_objServerAlerts As frmMgmCenterAlerts
    Private m_objServerDatabases As frmMgmCenterServerDatabases
    Private m_objServerServices As frmMgmCenterServerServices
    Private m_objServerDrives As frmMgmCenterServerDrives
    Private m_objServerBackupHistory As frmMgmCenterBackupHistory
    Private m_objServerConnections As frmMgmCenterConnections
    Private m_objServerLocks As frmMgmCenterLocks
    ''' <summary>
    ''' Starts True and is cleared in the Finally block of the Load handler, so it turns False once
    ''' loading ends, whether or not loading succeeded.
    ''' </summary>
    Private m_bolLoading As Boolean = True
#End Region


#Region "Instance Properties"
    ''' <summary>
    ''' Lazy accessor: creates the panel on first use and again after it has been disposed, since a
    ''' disposed form cannot be shown or docked again. The same pattern repeats for every panel
    ''' property below.
    ''' </summary>
    Private ReadOnly Property ServerSummary() As frmMgmCenterServerSummary
        Get
            If m_objServerSummary Is Nothing Then
                m_objServerSummary = New frmMgmCenterServerSummary
            End If
            If m_objServerSummary.IsDisposed Then
                m_objServerSummary = New frmMgmCenterServerSummary
            End If
            Return m_objServerSummary
        End Get
    End Property
    Private ReadOnly Property ServerAlerts() As frmMgmCenterAlerts
        Get
            If m_objServerAlerts Is Nothing Then
                m_objServerAlerts = New frmMgmCenterAlerts
            End If
            If m_objServerAlerts.IsDisposed Then
                m_objServerAlerts = New frmMgmCenterAlerts
            End If
            Return m_objServerAlerts
        End Get
    End Property
    Private ReadOnly Property ServerDatabases() As frmMgmCenterServerDatabases
        Get
            If m_objServerDatabases Is Nothing Then
                m_objServerDatabases = New frmMgmCenterServerDatabases
            End If
            If m_objServerDatabases.IsDisposed Then
                m_objServerDatabases = New frmMgmCenterServerDatabases
            End If
            Return m_objServerDatabases
        End Get
    End Property
    Private ReadOnly Property ServerServices() As frmMgmCenterServerServices
        Get
            If m_objServerServices Is Nothing Then
                m_objServerServices = New frmMgmCenterServerServices
            End If
            If m_objServerServices.IsDisposed Then
                m_objServerServices = New frmMgmCenterServerServices
            End If
            Return m_objServerServices
        End Get
    End Property
    Private ReadOnly Property ServerDrives() As frmMgmCenterServerDrives
        Get
            If m_objServerDrives Is Nothing Then
                m_objServerDrives = New frmMgmCenterServerDrives
            End If
            If m_objServerDrives.IsDisposed Then
                m_objServerDrives = New frmMgmCenterServerDrives
            End If
            Return m_objServerDrives
        End Get
    End Property
    Private ReadOnly Property ServerBackupHistory() As frmMgmCenterBackupHistory
        Get
            If m_objServerBackupHistory Is Nothing Then
                m_objServerBackupHistory = New frmMgmCenterBackupHistory
            End If
            If m_objServerBackupHistory.IsDisposed Then
                m_objServerBackupHistory = New frmMgmCenterBackupHistory
            End If
            Return m_objServerBackupHistory
        End Get
    End Property
    Private ReadOnly Property ServerConnections() As frmMgmCenterConnections
        Get
            If m_objServerConnections Is Nothing Then
                m_objServerConnections = New frmMgmCenterConnections
            End If
            If m_objServerConnections.IsDisposed Then
                m_objServerConnections = New frmMgmCenterConnections
            End If
            Return m_objServerConnections
        End Get
    End Property
    Private ReadOnly Property ServerLocks() As frmMgmCenterLocks
        Get
            If m_objServerLocks Is Nothing Then
                m_objServerLocks = New frmMgmCenterLocks
            End If
            If m_objServerLocks.IsDisposed Then
                m_objServerLocks = New frmMgmCenterLocks
            End If
            Return m_objServerLocks
        End Get
    End Property
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Passes the tree selection to the base form. Setting CheckForIllegalCrossThreadCalls is a
    ''' shared setting, so it turns off the cross-thread check for every control in the process, not
    ''' just this form.
    ''' </summary>
    Public Sub New(ByVal objSelectedItem As TreeSelection)
        ' This call is required by the Windows Form Designer.
        MyBase.New(objSelectedItem)
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
    End Sub

    ''' <summary>
    ''' Parameterless constructor, used when no selection is handed over; it applies the same
    ''' cross-thread setting as the other constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
    End Sub

#End Region


    Private Sub frmMgmCenterServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' With nothing selected in the global tree, SetSelection is asked to provide one
            ' before any panel is refreshed.
            If EnterpriseModule.GlobalTreeServer.SelectedItems.Count = 0 Then
                EnterpriseModule.GlobalTreeServer.SetSelection()
            End If

            ' Creating the Controls
            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\MgmCenterServerLayout.xml") Then
                ' A user-saved layout takes priority; it is the same file that mnuSaveLayout_Click
                ' writes.
                pnlDockPanel.LoadFromXml(My.Application.Info.DirectoryPath & "\MgmCenterServerLayout.xml", New DeserializeDockContent(AddressOf DeserializeDockContent))
            Else
                Try
                    Dim objStream As System.IO.Stream
                    ' Falls back to the default layout compiled into the assembly as an embedded
                    ' resource; if the resource is missing the stream is Nothing and LoadFromXml
                    ' fails into the Catch below.
                    objStream = [Assembly].GetExecutingAssembly.GetManifestResourceStream("BelvoNor.Pro.Console.MgmCenterServerLayoutDefault.xml")
                    pnlDockPanel.LoadFromXml(objStream, New DeserializeDockContent(AddressOf DeserializeDockContent))
                Catch objException As Exception
                    ' Last-resort arrangement used when the embedded layout cannot be loaded.
                    ' Summary fills the document area and the rest dock around it; the locks panel
                    ' is left out here and can be opened from its menu item.
                    ServerSummary.Show(pnlDockPanel, DockState.Document)
                    ServerAlerts.Show(pnlDockPanel, DockState.DockTop)
                    ServerDatabases.Show(pnlDockPanel, DockState.DockLeft)
                    ServerServices.Show(pnlDockPanel, DockState.DockRight)
                    ServerDrives.Show(pnlDockPanel, DockState.DockBottom)
                    ' Drives, backup history and connections all go to DockBottom, where the dock
                    ' panel groups them together.
                    ServerBackupHistory.Show(pnlDockPanel, DockState.DockBottom)
                    ServerConnections.Show(pnlDockPanel, DockState.DockBottom)
                End Try
            End If


            ' The form must be visible before the refresh call below, because
            ' GlobalTreeServer_TreeAfterSelect exits immediately while Visible is False.
            Me.Show()

            ' Fills the newly docked panels with data for the current selection; the event args
            ' are Nothing and the handler does not read them.
            GlobalTreeServer_TreeAfterSelect(Me, Nothing)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        Finally
            m_bolLoading = False
        End Try
    End Sub

    ''' <summary>
    ''' Callback handed to LoadFromXml: maps a saved persist string, compared here against each
    ''' panel's full type name, to the panel instance to place. Checks run in order, so evaluating
    ''' each property creates every earlier panel as a side effect. For example, a "Locks" entry
    ''' creates all eight instances, but any not placed by the layout keep DockState Unknown and
    ''' RefreshValues skips them.
    ''' </summary>
    Public Function DeserializeDockContent(ByVal PersistString As String) As IDockContent
        Try
            If PersistString = ServerSummary.GetType.ToString Then
                Return ServerSummary
            ElseIf PersistString = ServerAlerts.GetType.ToString Then
                Return ServerAlerts
            ElseIf PersistString = ServerDatabases.GetType.ToString Then
                Return ServerDatabases
            ElseIf PersistString = ServerServices.GetType.ToString Then
                Return ServerServices
            ElseIf PersistString = ServerDrives.GetType.ToString Then
                Return ServerDrives
            ElseIf PersistString = ServerBackupHistory.GetType.ToString Then
                Return ServerBackupHistory
            ElseIf PersistString = ServerConnections.GetType.ToString Then
                Return ServerConnections
            ElseIf PersistString = ServerLocks.GetType.ToString Then
                Return ServerLocks
            Else
                ' An unknown persist string returns Nothing, leaving that entry out of the layout.
                Return Nothing
            End If
        Catch
            ' Any failure while creating a panel is also turned into Nothing, so a single bad
            ' panel does not stop the rest of the layout from loading.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reacts to a new selection in the global tree by refreshing all active panels. Hidden forms
    ''' skip the work, which also covers calls made before Load has shown the form.
    ''' </summary>
    Public Overrides Sub GlobalTreeServer_TreeAfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        If Not Visible Then Exit Sub
        Try
            ' SelectedItem comes from the base form and holds the tree selection this form
            ' currently shows.
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the base refresh first, then repeats the selection handling so every active panel
    ''' reloads its data.
    ''' </summary>
    Public Overrides Sub ForceRefresh()
        MyBase.ForceRefresh()
        GlobalTreeServer_TreeAfterSelect(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Refreshes each panel that has been created and is currently placed. DockState Unknown marks
    ''' a panel that is hidden or not yet docked, so it is skipped; this keeps hidden panels from
    ''' loading data. Since one Try wraps all the calls, an exception in one panel stops the refresh
    ''' of every panel after it in this order.
    ''' </summary>
    Private Sub RefreshValues(ByVal objSelectedItem As TreeSelection)
        Try
            If Not m_objServerSummary Is Nothing AndAlso Not m_objServerSummary.DockState = DockState.Unknown Then
                m_objServerSummary.RefreshValues(objSelectedItem)
            End If
            If Not m_objServerAlerts Is Nothing AndAlso Not m_objServerAlerts.DockState = DockState.Unknown Then
                m_objServerAlerts.RefreshValues(objSelectedItem)
            End If
            If Not m_objServerDatabases Is Nothing AndAlso Not m_objServerDatabases.DockState = DockState.Unknown Then
                m_objServerDatabases.RefreshValues(objSelectedItem)
            End If
            If Not m_objServerServices Is Nothing AndAlso Not m_objServerServices.DockState = DockState.Unknown Then
                m_objServerServices.RefreshValues(objSelectedItem)
            End If
            If Not m_objServerDrives Is Nothing AndAlso Not m_objServerDrives.DockState = DockState.Unknown Then
                m_objServerDrives.RefreshValues(objSelectedItem)
            End If
            If Not m_objServerBackupHistory Is Nothing AndAlso Not m_objServerBackupHistory.DockState = DockState.Unknown Then
                m_objServerBackupHistory.RefreshValues(objSelectedItem)
            End If
            If Not m_objServerConnections Is Nothing AndAlso Not m_objServerConnections.DockState = DockState.Unknown Then
                m_objServerConnections.RefreshValues(objSelectedItem)
            End If
            If Not m_objServerLocks Is Nothing AndAlso Not m_objServerLocks.DockState = DockState.Unknown Then
                m_objServerLocks.RefreshValues(objSelectedItem)
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Clears displayed data on the same panels RefreshValues would refresh, with the same
    ''' existence and DockState checks and the same shared Try.
    ''' </summary>
    Private Sub ClearValues()
        Try
            If Not m_objServerSummary Is Nothing AndAlso Not m_objServerSummary.DockState = DockState.Unknown Then
                m_objServerSummary.ClearValues()
            End If
            If Not m_objServerAlerts Is Nothing AndAlso Not m_objServerAlerts.DockState = DockState.Unknown Then
                m_objServerAlerts.ClearValues()
            End If
            If Not m_objServerDatabases Is Nothing AndAlso Not m_objServerDatabases.DockState = DockState.Unknown Then
                m_objServerDatabases.ClearValues()
            End If
            If Not m_objServerServices Is Nothing AndAlso Not m_objServerServices.DockState = DockState.Unknown Then
                m_objServerServices.ClearValues()
            End If
            If Not m_objServerDrives Is Nothing AndAlso Not m_objServerDrives.DockState = DockState.Unknown Then
                m_objServerDrives.ClearValues()
            End If
            If Not m_objServerBackupHistory Is Nothing AndAlso Not m_objServerBackupHistory.DockState = DockState.Unknown Then
                m_objServerBackupHistory.ClearValues()
            End If
            If Not m_objServerConnections Is Nothing AndAlso Not m_objServerConnections.DockState = DockState.Unknown Then
                m_objServerConnections.ClearValues()
            End If
            If Not m_objServerLocks Is Nothing AndAlso Not m_objServerLocks.DockState = DockState.Unknown Then
                m_objServerLocks.ClearValues()
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

#Region "Menus"
    ''' <summary>
    ''' Shuts down every created panel before a new layout is loaded, so LoadFromXml starts from an
    ''' empty dock panel. Each panel gets PrepareCloseForm before Close. The fields keep their
    ''' references, so the lazy properties hand out a new instance once the old one reports
    ''' IsDisposed.
    ''' </summary>
    Private Sub CloseAllPanels()
        Try

            If Not m_objServerSummary Is Nothing Then
                m_objServerSummary.PrepareCloseForm()
            End If
            If Not m_objServerSummary Is Nothing Then
                m_objServerSummary.Close()
            End If

            If Not m_objServerAlerts Is Nothing Then
                m_objServerAlerts.PrepareCloseForm()
            End If
            If Not m_objServerAlerts Is Nothing Then
                m_objServerAlerts.Close()
            End If

            If Not m_objServerDatabases Is Nothing Then
                m_objServerDatabases.PrepareCloseForm()
            End If
            If Not m_objServerDatabases Is Nothing Then
                m_objServerDatabases.Close()
            End If

            If Not m_objServerServices Is Nothing Then
                m_objServerServices.PrepareCloseForm()
            End If
            If Not m_objServerServices Is Nothing Then
                m_objServerServices.Close()
            End If

            If Not m_objServerDrives Is Nothing Then
                m_objServerDrives.PrepareCloseForm()
            End If
            If Not m_objServerDrives Is Nothing Then
                m_objServerDrives.Close()
            End If


            If Not m_objServerBackupHistory Is Nothing Then
                m_objServerBackupHistory.PrepareCloseForm()
            End If
            If Not m_objServerBackupHistory Is Nothing Then
                m_objServerBackupHistory.Close()
            End If

            If Not m_objServerConnections Is Nothing Then
                m_objServerConnections.PrepareCloseForm()
            End If
            If Not m_objServerConnections Is Nothing Then
                m_objServerConnections.Close()
            End If

            If Not m_objServerLocks Is Nothing Then
                m_objServerLocks.PrepareCloseForm()
            End If
            If Not m_objServerLocks Is Nothing Then
                m_objServerLocks.Close()
            End If

        Catch ex As Exception
            ' Unlike the other handlers in this form, this logging call omits the final True
            ' argument.
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the current arrangement to the file in the application folder that Load and
    ''' mnuLoadLayout_Click read; an existing file is overwritten.
    ''' </summary>
    Private Sub mnuSaveLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveLayout.Click
        Try
            pnlDockPanel.SaveAsXml(My.Application.Info.DirectoryPath & "\MgmCenterServerLayout.xml")
            MsgBox("Server Management Center layout was saved SUCCESSFULLY", MsgBoxStyle.Information)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the current arrangement with the embedded default layout. Panels are closed first
    ''' so the loader can place fresh instances, then the new panels are filled for the current
    ''' selection.
    ''' </summary>
    Private Sub mnuRestoreLayoutDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRestoreLayoutDefault.Click
        Try
            ' Layout is suspended while panels close and reopen, and ResumeLayout in Finally
            ' ensures it resumes even when loading fails.
            Me.SuspendLayout()
            CloseAllPanels()
            Dim objStream As System.IO.Stream
            objStream = [Assembly].GetExecutingAssembly.GetManifestResourceStream("BelvoNor.Pro.Console.MgmCenterServerLayoutDefault.xml")
            ' No fallback arrangement exists here: if the resource stream is unavailable the
            ' exception is logged and the dock panel stays empty after CloseAllPanels.
            pnlDockPanel.LoadFromXml(objStream, New DeserializeDockContent(AddressOf DeserializeDockContent))
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        Finally
            Me.ResumeLayout()
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the user-saved layout from the application folder, closing the current panels first
    ''' just as the default restore does.
    ''' </summary>
    Private Sub mnuLoadLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadLayout.Click
        Try
            Me.SuspendLayout()
            CloseAllPanels()
            ' Throws FileNotFoundException when no layout has been saved yet, which the Catch
            ' below handles.
            pnlDockPanel.LoadFromXml(My.Application.Info.DirectoryPath & "\MgmCenterServerLayout.xml", New DeserializeDockContent(AddressOf DeserializeDockContent))
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
            ' The type comparison is exact, so only a missing file leads to the default layout;
            ' any other load error just gets logged, leaving the panels already closed.
            If ex.GetType Is GetType(FileNotFoundException) Then
                mnuRestoreLayoutDefault_Click(sender, e)
            End If
        Finally
            Me.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Toggle for the databases panel: shows it floating when hidden, otherwise hides it by setting
    ''' DockState to Unknown. The other panel menu handlers follow this same pattern.
    ''' </summary>
    Private Sub mnuDatabases_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDatabases.Click
        Try
            ' Reading through the property creates the panel on first use; a new panel reports
            ' Unknown, so the first click always shows it.
            If ServerDatabases.DockState() = DockState.Unknown Then
                ServerDatabases.Show(pnlDockPanel, DockState.Float)
            Else
                ' Setting Unknown takes the panel out of view without closing it, so it keeps its
                ' instance and RefreshValues skips it from now on.
                ServerDatabases.DockState = DockState.Unknown
            End If
            ' Refreshing after the toggle fills a panel that has just become visible; panels that
            ' were already showing are reloaded as well.
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Same show-or-hide toggle for the services panel, then a refresh of every active panel.
    ''' </summary>
    Private Sub mnuServices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuServices.Click
        Try
            If ServerServices.DockState() = DockState.Unknown Then
                ServerServices.Show(pnlDockPanel, DockState.Float)
            Else
                ServerServices.DockState = DockState.Unknown
            End If
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Same toggle for the drives panel.
    ''' </summary>
    Private Sub mnuDrives_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDrives.Click
        Try
            If ServerDrives.DockState() = DockState.Unknown Then
                ServerDrives.Show(pnlDockPanel, DockState.Float)
            Else
                ServerDrives.DockState = DockState.Unknown
            End If
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Same toggle for the alerts panel.
    ''' </summary>
    Private Sub mnuAlerts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlerts.Click
        Try
            If ServerAlerts.DockState() = DockState.Unknown Then
                ServerAlerts.Show(pnlDockPanel, DockState.Float)
            Else
                ServerAlerts.DockState = DockState.Unknown
            End If
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Manual refresh from the menu: reloads all active panels for the current selection without
    ''' touching the layout.
    ''' </summary>
    Private Sub mnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRefresh.Click
        Try
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same toggle for the backup history panel.
    ''' </summary>
    Private Sub mnuBackupHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBackupHistory.Click
        Try
            If ServerBackupHistory.DockState() = DockState.Unknown Then
                ServerBackupHistory.Show(pnlDockPanel, DockState.Float)
            Else
                ServerBackupHistory.DockState = DockState.Unknown
            End If
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Same toggle for the connections panel.
    ''' </summary>
    Private Sub mnuConnections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConnections.Click
        Try
            If ServerConnections.DockState() = DockState.Unknown Then
                ServerConnections.Show(pnlDockPanel, DockState.Float)
            Else
                ServerConnections.DockState = DockState.Unknown
            End If
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Same toggle for the locks panel; this menu item is the only way it appears when the fixed
    ''' fallback arrangement from Load is in use.
    ''' </summary>
    Private Sub mnuLocks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLocks.Click
        Try
            If ServerLocks.DockState() = DockState.Unknown Then
                ServerLocks.Show(pnlDockPanel, DockState.Float)
            Else
                ServerLocks.DockState = DockState.Unknown
            End If
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Same toggle for the summary panel. When reopened it floats instead of returning to the
    ''' document area it fills in the fallback arrangement.
    ''' </summary>
    Private Sub mnuServerSummary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuServerSummary.Click
        Try
            If ServerSummary.DockState() = DockState.Unknown Then
                ServerSummary.Show(pnlDockPanel, DockState.Float)
            Else
                ServerSummary.DockState = DockState.Unknown
            End If
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

End Class
