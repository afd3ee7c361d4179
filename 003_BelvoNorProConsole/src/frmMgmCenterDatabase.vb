' Hosts eight database panels in the pnlDockPanel dock area of an MDI child form and feeds each of
' them the current tree selection. Each panel is created lazily through a property that also
' replaces a disposed instance. The layout comes from a saved XML file, from an embedded default
' resource, or from fixed manual placement, with DeserializeDockContent mapping each stored entry
' back to a panel. Tree selection changes, menu refreshes and layout reloads all funnel into
' RefreshValues, which only touches panels that already exist and are placed. Menu items toggle
' single panels between floating and DockState.Unknown.
Option Explicit On
Option Strict On
Public Class frmMgmCenterDatabase
    Inherits BelvoNor.Pro.Console.frmMdiBaseForm
    ''' <summary>
    ''' Hands the tree selection to the base form; the other handlers later read it back through
    ''' SelectedItem.
    ''' </summary>
    Public Sub New(ByVal objSelectedItem As TreeSelection)
        MyBase.New(objSelectedItem)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CheckForIllegalCrossThreadCalls = False
    End Sub
    ''' <summary>
    ''' Parameterless constructor, used when no tree selection is passed to the base form.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CheckForIllegalCrossThreadCalls = False
    End Sub

    Private m_objDatabaseSummary As frmMgmCenterDatabaseSummary
    ''' <summary>
    ''' Returns the cached panel. It builds a new one on first access, and again once the cached one
    ''' reports IsDisposed, for example after CloseAllPanels closed it. Reading this property
    ''' therefore always yields a live panel, but it also creates one as a side effect. The seven
    ''' properties below follow the same pattern.
    ''' </summary>
    Private ReadOnly Property DatabaseSummary As frmMgmCenterDatabaseSummary
        Get
            If m_objDatabaseSummary Is Nothing Then m_objDatabaseSummary = New frmMgmCenterDatabaseSummary
            If m_objDatabaseSummary.IsDisposed Then
                m_objDatabaseSummary = New frmMgmCenterDatabaseSummary
            End If
            Return m_objDatabaseSummary
        End Get
    End Property
    Private m_objDatabaseProperties As frmMgmCenterDatabaseProperties
    ''' <summary>
    ''' Same lazy create-or-replace rule as DatabaseSummary.
    ''' </summary>
    Private ReadOnly Property DatabaseProperties As frmMgmCenterDatabaseProperties
        Get
            If m_objDatabaseProperties Is Nothing Then m_objDatabaseProperties = New frmMgmCenterDatabaseProperties
            If m_objDatabaseProperties.IsDisposed Then
                m_objDatabaseProperties = New frmMgmCenterDatabaseProperties
            End If
            Return m_objDatabaseProperties
        End Get
    End Property
    Private m_objDatabaseFiles As frmMgmCenterDatabaseFiles
    ''' <summary>
    ''' Same lazy create-or-replace rule as DatabaseSummary.
    ''' </summary>
    Private ReadOnly Property DatabaseFiles As frmMgmCenterDatabaseFiles
        Get
            If m_objDatabaseFiles Is Nothing Then m_objDatabaseFiles = New frmMgmCenterDatabaseFiles
            If m_objDatabaseFiles.IsDisposed Then
                m_objDatabaseFiles = New frmMgmCenterDatabaseFiles
            End If
            Return m_objDatabaseFiles
        End Get
    End Property
    Private m_objDatabaseAlerts As frmMgmCenterAlerts
    ''' <summary>
    ''' Same lazy create-or-replace rule, for the alerts panel.
    ''' </summary>
    Private ReadOnly Property DatabaseAlerts As frmMgmCenterAlerts
        Get
            If m_objDatabaseAlerts Is Nothing Then m_objDatabaseAlerts = New frmMgmCenterAlerts
            If m_objDatabaseAlerts.IsDisposed Then
                m_objDatabaseAlerts = New frmMgmCenterAlerts
            End If
            Return m_objDatabaseAlerts
        End Get
    End Property
    Private m_objDatabaseBackupHistory As frmMgmCenterBackupHistory
    ''' <summary>
    ''' Same lazy create-or-replace rule, for the backup history panel.
    ''' </summary>
    Private ReadOnly Property DatabaseBackupHistory As frmMgmCenterBackupHistory
        Get
            If m_objDatabaseBackupHistory Is Nothing Then m_objDatabaseBackupHistory = New frmMgmCenterBackupHistory
            If m_objDatabaseBackupHistory.IsDisposed Then
                m_objDatabaseBackupHistory = New frmMgmCenterBackupHistory
            End If
            Return m_objDatabaseBackupHistory
        End Get
    End Property
    Private m_objDatabaseConnections As frmMgmCenterConnections
    ''' <summary>
    ''' Same lazy create-or-replace rule, for the connections panel.
    ''' </summary>
    Private ReadOnly Property DatabaseConnections As frmMgmCenterConnections
        Get
            If m_objDatabaseConnections Is Nothing Then m_objDatabaseConnections = New frmMgmCenterConnections
            If m_objDatabaseConnections.IsDisposed Then
                m_objDatabaseConnections = New frmMgmCenterConnections
            End If
            Return m_objDatabaseConnections
        End Get
    End Property
    Private m_objDatabaseLocks As frmMgmCenterLocks
    ''' <summary>
    ''' Same lazy create-or-replace rule, for the locks panel.
    ''' </summary>
    Private ReadOnly Property DatabaseLocks As frmMgmCenterLocks
        Get
            If m_objDatabaseLocks Is Nothing Then m_objDatabaseLocks = New frmMgmCenterLocks
            If m_objDatabaseLocks.IsDisposed Then
                m_objDatabaseLocks = New frmMgmCenterLocks
            End If
            Return m_objDatabaseLocks
        End Get
    End Property
    Private m_objDatabaseIndexes As FrmMgmIndexesDefrag
    ''' <summary>
    ''' Same lazy create-or-replace rule, for the FrmMgmIndexesDefrag panel.
    ''' </summary>
    Private ReadOnly Property DatabaseIndexes As FrmMgmIndexesDefrag
        Get
            If m_objDatabaseIndexes Is Nothing Then m_objDatabaseIndexes = New FrmMgmIndexesDefrag
            If m_objDatabaseIndexes.IsDisposed Then
                m_objDatabaseIndexes = New FrmMgmIndexesDefrag
            End If
            Return m_objDatabaseIndexes
        End Get
    End Property

    ''' <summary>
    ''' Starts True and is cleared in the Finally of the Load handler, so it drops to False whether
    ''' or not loading succeeded.
    ''' </summary>
    Private m_bolLoading As Boolean = True


    ''' <summary>
    ''' Callback given to LoadFromXml. It maps each persisted string to a panel by comparing it with
    ''' that panel's GetType.ToString, so a layout file must store full type names in that form. The
    ''' comparisons go through the lazy properties and run in order, so each test creates the panel
    ''' it names. A string matching the files panel builds Summary, Properties and Files. An
    ''' unmatched string builds all eight and still returns Nothing.
    ''' </summary>
    Public Function DeserializeDockContent(ByVal persistString As String) As WeifenLuo.WinFormsUI.Docking.IDockContent
        Try
            If persistString = DatabaseSummary.GetType.ToString Then
                Return DatabaseSummary
            ElseIf persistString = DatabaseProperties.GetType.ToString Then
                Return DatabaseProperties
            ElseIf persistString = DatabaseFiles.GetType.ToString Then
                Return DatabaseFiles
            ElseIf persistString = DatabaseAlerts.GetType.ToString Then
                Return DatabaseAlerts
            ElseIf persistString = DatabaseBackupHistory.GetType.ToString Then
                Return DatabaseBackupHistory
            ElseIf persistString = DatabaseConnections.GetType.ToString Then
                Return DatabaseConnections
            ElseIf persistString = DatabaseLocks.GetType.ToString Then
                Return DatabaseLocks
            ElseIf persistString = DatabaseIndexes.GetType.ToString Then
                Return DatabaseIndexes
            End If

            ' No panel type matched, so nothing is supplied for this entry.
            Return Nothing
        Catch ex As Exception
            ' Any exception while building or comparing panels is swallowed here and reported to
            ' the caller as Nothing, without logging.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Runs the base refresh, then reuses the tree handler so a forced refresh obeys the same
    ''' visibility check as a selection change.
    ''' </summary>
    Public Overrides Sub ForceRefresh()
        MyBase.ForceRefresh()

        GlobalTreeServer_TreeAfterSelect(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Pushes the selection to each panel. It reads the backing fields rather than the properties,
    ''' so panels never opened are not created here. Panels in DockState.Unknown are also skipped;
    ''' the menu toggles use that state for a hidden panel. Every panel shares one Try, so an
    ''' exception from one panel stops the panels after it, and the error is logged.
    ''' </summary>
    Private Sub RefreshValues(ByVal objSelectedItem As TreeSelection)
        Try
            If Not m_objDatabaseSummary Is Nothing AndAlso Not m_objDatabaseSummary.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                m_objDatabaseSummary.RefreshValues(objSelectedItem)
            End If
            If Not m_objDatabaseProperties Is Nothing AndAlso Not m_objDatabaseProperties.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                m_objDatabaseProperties.RefreshValues(objSelectedItem)
            End If
            If Not m_objDatabaseFiles Is Nothing AndAlso Not m_objDatabaseFiles.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                m_objDatabaseFiles.RefreshValues(objSelectedItem)
            End If
            If Not m_objDatabaseAlerts Is Nothing AndAlso Not m_objDatabaseAlerts.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                m_objDatabaseAlerts.RefreshValues(objSelectedItem)
            End If
            If Not m_objDatabaseBackupHistory Is Nothing AndAlso Not m_objDatabaseBackupHistory.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                m_objDatabaseBackupHistory.RefreshValues(objSelectedItem)
            End If
            If Not m_objDatabaseConnections Is Nothing AndAlso Not m_objDatabaseConnections.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                m_objDatabaseConnections.RefreshValues(objSelectedItem)
            End If
            If Not m_objDatabaseLocks Is Nothing AndAlso Not m_objDatabaseLocks.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                m_objDatabaseLocks.RefreshValues(objSelectedItem)
            End If
            If Not m_objDatabaseIndexes Is Nothing AndAlso Not m_objDatabaseIndexes.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                m_objDatabaseIndexes.RefreshValues(objSelectedItem)
            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same guards and panel order as RefreshValues, but calls ClearValues on each
    ''' existing, placed panel.
    ''' </summary>
    Private Sub ClearValues()
        Try
            If Not m_objDatabaseSummary Is Nothing AndAlso Not m_objDatabaseSummary.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                m_objDatabaseSummary.ClearValues()
            End If
            If Not m_objDatabaseProperties Is Nothing AndAlso Not m_objDatabaseProperties.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                m_objDatabaseProperties.ClearValues()
            End If
            If Not m_objDatabaseFiles Is Nothing AndAlso Not m_objDatabaseFiles.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                m_objDatabaseFiles.ClearValues()
            End If
            If Not m_objDatabaseAlerts Is Nothing AndAlso Not m_objDatabaseAlerts.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                m_objDatabaseAlerts.ClearValues()
            End If
            If Not m_objDatabaseBackupHistory Is Nothing AndAlso Not m_objDatabaseBackupHistory.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                m_objDatabaseBackupHistory.ClearValues()
            End If
            If Not m_objDatabaseConnections Is Nothing AndAlso Not m_objDatabaseConnections.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                m_objDatabaseConnections.ClearValues()
            End If
            If Not m_objDatabaseLocks Is Nothing AndAlso Not m_objDatabaseLocks.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                m_objDatabaseLocks.ClearValues()
            End If
            If Not m_objDatabaseIndexes Is Nothing AndAlso Not m_objDatabaseIndexes.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                m_objDatabaseIndexes.ClearValues()
            End If

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub
    ''' <summary>
    ''' Runs PrepareCloseForm and then Close on every panel that has been created, whatever its dock
    ''' state. The fields keep their references, so a closed panel that ends up disposed is replaced
    ''' by a new instance on the next property access. A failure here is logged without the extra
    ''' True argument the other handlers pass.
    ''' </summary>
    Private Sub CloseAllPanels()
        Try
            If Not m_objDatabaseSummary Is Nothing Then
                m_objDatabaseSummary.PrepareCloseForm()
            End If
            If Not m_objDatabaseSummary Is Nothing Then
                m_objDatabaseSummary.Close()
            End If

            If Not m_objDatabaseProperties Is Nothing Then
                m_objDatabaseProperties.PrepareCloseForm()
            End If
            If Not m_objDatabaseProperties Is Nothing Then
                m_objDatabaseProperties.Close()
            End If

            If Not m_objDatabaseFiles Is Nothing Then
                m_objDatabaseFiles.PrepareCloseForm()
            End If
            If Not m_objDatabaseFiles Is Nothing Then
                m_objDatabaseFiles.Close()
            End If

            If Not m_objDatabaseAlerts Is Nothing Then
                m_objDatabaseAlerts.PrepareCloseForm()
            End If
            If Not m_objDatabaseAlerts Is Nothing Then
                m_objDatabaseAlerts.Close()
            End If

            If Not m_objDatabaseBackupHistory Is Nothing Then
                m_objDatabaseBackupHistory.PrepareCloseForm()
            End If
            If Not m_objDatabaseBackupHistory Is Nothing Then
                m_objDatabaseBackupHistory.Close()
            End If

            If Not m_objDatabaseConnections Is Nothing Then
                m_objDatabaseConnections.PrepareCloseForm()
            End If
            If Not m_objDatabaseConnections Is Nothing Then
                m_objDatabaseConnections.Close()
            End If

            If Not m_objDatabaseLocks Is Nothing Then
                m_objDatabaseLocks.PrepareCloseForm()
            End If
            If Not m_objDatabaseLocks Is Nothing Then
                m_objDatabaseLocks.Close()
            End If

            If Not m_objDatabaseIndexes Is Nothing Then
                m_objDatabaseIndexes.PrepareCloseForm()
            End If
            If Not m_objDatabaseIndexes Is Nothing Then
                m_objDatabaseIndexes.Close()
            End If
        Catch ex As Exception
            ' An exception from one panel leaves the panels after it unclosed.
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' The event arguments are ignored; the selection is always read from SelectedItem. While the
    ''' form is hidden nothing is refreshed, which is why Load calls Show before invoking this.
    ''' </summary>
    Public Overrides Sub GlobalTreeServer_TreeAfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        If Not Visible Then Exit Sub

        Try
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuSaveLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveLayout.Click
        Try
            ' Writes the current dock layout to a fixed file in the application directory;
            ' mnuLoadLayout_Click and the Load handler read that same path.
            pnlDockPanel.SaveAsXml(My.Application.Info.DirectoryPath & "\" & "MgmCenterDatabaseLayout.xml")

            MsgBox("Database Management Center layout was saved SUCCESSFULLY", MsgBoxStyle.Information)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the current layout with the embedded default.
    ''' </summary>
    Private Sub mnuRestoreLayoutDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRestoreLayoutDefault.Click
        Try
            Me.SuspendLayout()

            ' Closes the existing panels first, so the deserializer's property reads build fresh
            ' panels for the new layout.
            CloseAllPanels()
            ' GetManifestResourceStream returns Nothing when the resource name is not in the
            ' assembly; LoadFromXml then fails, and the error is logged in the Catch.
            Dim tmpName As System.IO.Stream = Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("BelvoNor.Pro.Console.MgmCenterDatabaseLayoutDefault.xml")
            ' The True argument makes LoadFromXml close the resource stream after reading it.
            pnlDockPanel.LoadFromXml(tmpName, New WeifenLuo.WinFormsUI.Docking.DeserializeDockContent(AddressOf DeserializeDockContent), True)

            ' Panels restored by the layout start empty, so the current selection is pushed to
            ' them.
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            ' ResumeLayout sits in Finally so layout is resumed even when loading throws.
            Me.ResumeLayout()
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the saved layout file after closing all panels, then refreshes the panels it
    ''' restored.
    ''' </summary>
    Private Sub mnuLoadLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLoadLayout.Click
        Try
            Me.SuspendLayout()
            CloseAllPanels()
            pnlDockPanel.LoadFromXml(My.Application.Info.DirectoryPath & "\" & "MgmCenterDatabaseLayout.xml", New WeifenLuo.WinFormsUI.Docking.DeserializeDockContent(AddressOf DeserializeDockContent))

            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
            ' Only an exact FileNotFoundException (a type match that ignores subclasses) falls
            ' back to the embedded default. Other load errors are just logged and leave the panels
            ' closed.
            If ex.GetType Is GetType(System.IO.FileNotFoundException) Then
                mnuRestoreLayoutDefault_Click(sender, e)
            End If
        Finally
            Me.ResumeLayout()
        End Try
    End Sub
    ''' <summary>
    ''' On first load, makes sure something is selected, then picks a layout source in order: the
    ''' saved file, the embedded default, and finally fixed manual placement.
    ''' </summary>
    Private Sub frmMgmCenterDatabase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' With an empty tree selection, SetSelection is asked to provide one before any panel
            ' refreshes.
            If EnterpriseModule.GlobalTreeServer.SelectedItems.Count = 0 Then
                EnterpriseModule.GlobalTreeServer.SetSelection()
            End If
            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\" & "MgmCenterDatabaseLayout.xml") Then
                pnlDockPanel.LoadFromXml(My.Application.Info.DirectoryPath & "\" & "MgmCenterDatabaseLayout.xml", New WeifenLuo.WinFormsUI.Docking.DeserializeDockContent(AddressOf DeserializeDockContent))
            Else
                'Load my default options
                Try
                    'Load the default from Resource
                    Dim tmpName As System.IO.Stream = Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("BelvoNor.Pro.Console.MgmCenterDatabaseLayoutDefault.xml")
                    ' This overload is not passed the close-stream flag that
                    ' mnuRestoreLayoutDefault_Click uses.
                    pnlDockPanel.LoadFromXml(tmpName, New WeifenLuo.WinFormsUI.Docking.DeserializeDockContent(AddressOf DeserializeDockContent))
                Catch ex As Exception
                    'If that fails...set the screen up manually
                    DatabaseSummary.Show(pnlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Document)
                    DatabaseProperties.Show(pnlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.DockBottom)
                    DatabaseFiles.Show(pnlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.DockLeft)
                    DatabaseAlerts.Show(pnlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.DockBottom)
                    DatabaseBackupHistory.Show(pnlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.DockTop)
                    DatabaseConnections.Show(pnlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.DockRight)
                    DatabaseIndexes.Show(pnlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.DockBottom)
                End Try

            End If
            ' Show makes Visible True, so the next call passes the visibility check and fills the
            ' panels.
            Me.Show()
            GlobalTreeServer_TreeAfterSelect(Me, Nothing)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally
            ' Clears the loading flag on every path out of Load.
            m_bolLoading = False
        End Try
    End Sub

    ''' <summary>
    ''' Manual refresh of all existing, placed panels with the current selection.
    ''' </summary>
    Private Sub mnuRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRefresh.Click
        Try
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Toggle: a panel in DockState.Unknown is shown floating over pnlDockPanel; any other state
    ''' sets it back to Unknown. The property read creates the panel if needed. The refresh
    ''' afterwards fills a newly shown panel, while a panel just set to Unknown is skipped by
    ''' RefreshValues.
    ''' </summary>
    Private Sub mnuAlerts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAlerts.Click
        Try
            If DatabaseAlerts.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                DatabaseAlerts.Show(pnlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Float)
            Else
                DatabaseAlerts.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown
            End If
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Same show-floating-or-set-Unknown toggle, for the properties panel.
    ''' </summary>
    Private Sub mnuProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProperties.Click
        Try
            If DatabaseProperties.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                DatabaseProperties.Show(pnlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Float)
            Else
                DatabaseProperties.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown
            End If
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same toggle, for the files panel.
    ''' </summary>
    Private Sub mnuFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFiles.Click
        Try
            If DatabaseFiles.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                DatabaseFiles.Show(pnlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Float)
            Else
                DatabaseFiles.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown
            End If
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same toggle, for the connections panel.
    ''' </summary>
    Private Sub mnuConnections_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuConnections.Click
        Try
            If DatabaseConnections.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                DatabaseConnections.Show(pnlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Float)
            Else
                DatabaseConnections.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown
            End If
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Same toggle, for the backup history panel.
    ''' </summary>
    Private Sub mnuBackupHistory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBackupHistory.Click
        Try
            If DatabaseBackupHistory.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                DatabaseBackupHistory.Show(pnlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Float)
            Else
                DatabaseBackupHistory.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown
            End If
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Same toggle, for the locks panel, which is the one way to place it when Load used the manual
    ''' fallback.
    ''' </summary>
    Private Sub mnuLocks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLocks.Click
        Try
            If DatabaseLocks.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                DatabaseLocks.Show(pnlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Float)
            Else
                DatabaseLocks.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown
            End If
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Same toggle, for the FrmMgmIndexesDefrag panel.
    ''' </summary>
    Private Sub mnuIndexes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuIndexes.Click
        Try
            If DatabaseIndexes.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                DatabaseIndexes.Show(pnlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Float)
            Else
                DatabaseIndexes.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown
            End If
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same toggle, for the summary panel. Opened this way, it floats instead of taking the
    ''' document area it gets from the manual fallback.
    ''' </summary>
    Private Sub mnuSummary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSummary.Click
        Try
            If DatabaseSummary.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown Then
                DatabaseSummary.Show(pnlDockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Float)
            Else
                DatabaseSummary.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Unknown
            End If
            RefreshValues(SelectedItem)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
End Class
