' Lets the user attach and detach maintenance rules on the databases selected in the global server
' tree, and save, load or delete named maintenance suites built from checked rules. PopulateRules
' builds four usrRuleLineCategory controls, one per rule category, and stacks them in pnlContent.
' RefreshAttachments then fills each control from the server's attachment collection for the
' current tree selection. While values are loaded, m_bolIgnoreChanges is raised so the categories'
' AttachmentsChanged events do not mark Save as changed. Many members use the four category fields
' without a null check, so PopulateRules must run before them; Load runs it first, and tree events
' and the suite combo drive everything after that.
Imports BelvoNor.Engine.Pro

Public Class frmRuleAttach
    Inherits frmMdiBaseForm


    ''' <summary>
    ''' First entry of the suite combo and the value every reload resets to; selecting it loads
    ''' nothing, and save and delete refuse it.
    ''' </summary>
    Private Const c_strSuiteSelect As String = "-- MAINTENANCE SUITES --"
    ' This is the default name/ command for the built in auto computed maintenance suite
    Private Const c_strSuiteSQLManage As String = "Let AlneTro SQL Decide..."

    ''' <summary>
    ''' Declared WithEvents so RuleAttachmentHandler and RefreshScreenHandler receive their events;
    ''' each refresh disposes these and builds new ones.
    ''' </summary>
    Private WithEvents m_objCategoryProperty As usrRuleLineCategory
    Private WithEvents m_objCategoryBackup As usrRuleLineCategory
    Private WithEvents m_objCategoryOptimization As usrRuleLineCategory
    Private WithEvents m_objCategoryUser As usrRuleLineCategory
    ''' <summary>
    ''' True while values come from the server, so that AttachmentsChanged raised during loading
    ''' does not flag the Save button.
    ''' </summary>
    Private m_bolIgnoreChanges As Boolean = False


    Private m_objToolTipAttach As frmTooltip
    Public Property ToolTipAttach() As frmTooltip
        Get
            Return m_objToolTipAttach
        End Get
        Set(ByVal Value As frmTooltip)
            m_objToolTipAttach = Value
        End Set
    End Property


    Private Sub frmRuleAttach_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The form is shown before its contents are built; the tree handlers below return
            ' early while Visible is False.
            Me.Show()
            PopulateRules()
            LoadAttachments()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub PopulateRules()
        Try
            ' The outer Finally pairs ResumeLayout with the SuspendLayout below whether building
            ' succeeds or the inner catch logs a failure. Each control receives this form, its
            ' category and that category's rule list from the server.
            Try

                ' *****************************
                ' Add each rule to the screen
                m_objCategoryProperty = New usrRuleLineCategory(Me, MaintenanceRule.RuleCategoryEnum.Properties, Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.Properties))
                m_objCategoryBackup = New usrRuleLineCategory(Me, MaintenanceRule.RuleCategoryEnum.Backup, Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.Backup))
                m_objCategoryOptimization = New usrRuleLineCategory(Me, MaintenanceRule.RuleCategoryEnum.Optimization, Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.Optimization))
                m_objCategoryUser = New usrRuleLineCategory(Me, MaintenanceRule.RuleCategoryEnum.UserDefined, Servers.SqlManageServer.MaintenanceRules(MaintenanceRule.RuleCategoryEnum.UserDefined))

                pnlContent.SuspendLayout()

                pnlContent.Controls.Add(m_objCategoryUser)
                pnlContent.Controls.Add(m_objCategoryOptimization)
                pnlContent.Controls.Add(m_objCategoryBackup)
                pnlContent.Controls.Add(m_objCategoryProperty)

                ' Rebuilding the combo leaves it on the placeholder entry, which the
                ' SelectedIndexChanged handler ignores.
                LoadMaintenanceSuitesList()

            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
            End Try
        Finally
            pnlContent.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Called by mnuRefresh_Click just before PopulateRules; Controls.Clear detaches the four
    ''' controls from the panel and Dispose releases them.
    ''' </summary>
    Private Sub ClearScreen()
        Try
            pnlContent.SuspendLayout()
            pnlContent.Controls.Clear()
            If Not m_objCategoryProperty Is Nothing Then m_objCategoryProperty.Dispose()
            If Not m_objCategoryBackup Is Nothing Then m_objCategoryBackup.Dispose()
            If Not m_objCategoryOptimization Is Nothing Then m_objCategoryOptimization.Dispose()
            If Not m_objCategoryUser Is Nothing Then m_objCategoryUser.Dispose()
            LoadMaintenanceSuitesList()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        Finally
            pnlContent.ResumeLayout()
        End Try

    End Sub

    ''' <summary>
    ''' Save is reset in Finally, so the button shows no pending change even if one category fails
    ''' to clear.
    ''' </summary>
    Public Sub ClearAllValues()
        Try
            pnlContent.SuspendLayout()
            m_objCategoryProperty.ClearAllValues()
            m_objCategoryBackup.ClearAllValues()
            m_objCategoryOptimization.ClearAllValues()
            m_objCategoryUser.ClearAllValues()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        Finally
            pnlContent.ResumeLayout()
            EnterpriseModule.IndicateNoChangeButton(mnuSave)
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables attaching in all four categories together with the Remove and Save menu
    ''' items; mnuRefresh_Click passes True only when the first selected tree item is a database.
    ''' </summary>
    Public WriteOnly Property AllowAttachments() As Boolean
        Set(ByVal Value As Boolean)
            Try
                m_objCategoryProperty.AllowAttachments = Value
                m_objCategoryBackup.AllowAttachments = Value
                m_objCategoryOptimization.AllowAttachments = Value
                m_objCategoryUser.AllowAttachments = Value
                mnuRemove.Enabled = Value
                mnuSave.Enabled = Value
            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' One handler serves all four categories, so an edit in any of them marks Save as changed.
    ''' </summary>
    Public Sub RuleAttachmentHandler() Handles m_objCategoryUser.AttachmentsChanged, m_objCategoryProperty.AttachmentsChanged, m_objCategoryOptimization.AttachmentsChanged, m_objCategoryBackup.AttachmentsChanged
        ' An attachment was made somewhere so set the flag for saving accordingly
        If m_bolIgnoreChanges = True Then Return
        EnterpriseModule.IndicateChangedButton(mnuSave)
    End Sub

    ''' <summary>
    ''' Any category asking for a refresh causes a full rebuild through mnuRefresh_Click, which
    ''' replaces all four category controls.
    ''' </summary>
    Public Sub RefreshScreenHandler() Handles m_objCategoryUser.RefreshScreen, m_objCategoryProperty.RefreshScreen, m_objCategoryOptimization.RefreshScreen, m_objCategoryBackup.RefreshScreen
        mnuRefresh_Click(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Hands the selected tree items and the four content panels to a modal frmActionAttachRules
    ''' dialog. Afterwards attachments are reloaded from the server and Save is reset, even when
    ''' there was no selection and no dialog opened.
    ''' </summary>
    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        Try
            Dim frmActionAttachRule As frmActionAttachRules
            If Not GlobalTreeServer.SelectedItems Is Nothing Then
                frmActionAttachRule = New frmActionAttachRules(GlobalTreeServer.SelectedItems, m_objCategoryProperty.ContentPanel, m_objCategoryBackup.ContentPanel, m_objCategoryOptimization.ContentPanel, m_objCategoryUser.ContentPanel)
                frmActionAttachRule.ShowDialog(Me)
            End If

            Call RefreshAttachments()
            EnterpriseModule.IndicateNoChangeButton(mnuSave)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub


    Private Sub mnuRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemove.Click
        ' Non-short-circuit And queries HasCheckedRules on all four categories; if none has a
        ' checked rule, the exception goes straight to the catch below and is logged, and no
        ' dialog opens.
        Try

            ' *******************************************************
            ' Check if the selected databases have any rules attached
            If (m_objCategoryProperty.HasCheckedRules = False And m_objCategoryBackup.HasCheckedRules = False And m_objCategoryOptimization.HasCheckedRules = False And m_objCategoryUser.HasCheckedRules = False) Then
                Throw New Exception("Selected databases has no attached maintenance rules in any category, remove operation is aborted.")
            End If


            Dim frmActionDetachRule As frmActionDetachRules
            If Not GlobalTreeServer.SelectedItems Is Nothing Then
                ' Mirrors the save path: the same selection and panels go to the detach dialog,
                ' then the values are reloaded from the server.
                frmActionDetachRule = New frmActionDetachRules(GlobalTreeServer.SelectedItems, m_objCategoryProperty.ContentPanel, m_objCategoryBackup.ContentPanel, m_objCategoryOptimization.ContentPanel, m_objCategoryUser.ContentPanel)
                frmActionDetachRule.ShowDialog(Me)
            End If

            Call RefreshAttachments()
            EnterpriseModule.IndicateNoChangeButton(mnuSave)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub


    ''' <summary>
    ''' Replays the tree-selection handler with Nothing event args, so the menu state and
    ''' attachments are rebuilt for the current selection.
    ''' </summary>
    Public Overrides Sub ForceRefresh()
        MyBase.ForceRefresh()
        Call GlobalTreeServer_TreeAfterSelect(Me, Nothing)
    End Sub
    ''' <summary>
    ''' A hidden form stops after the base call and is not updated here. When visible, Save and
    ''' Remove are enabled only for a Database selection, then attachments are reloaded.
    ''' </summary>
    Public Overrides Sub GlobalTreeServer_TreeAfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        MyBase.GlobalTreeServer_TreeAfterSelect(sender, e)
        If Me.Visible = False Then Exit Sub
        Try

            Select Case GlobalTreeServer.SelectionType
                Case TreeSelection.TreeSelectionTypeEnum.Database
                    mnuSave.Enabled = True
                    mnuRemove.Enabled = True
                Case Else
                    mnuSave.Enabled = False
                    mnuRemove.Enabled = False
            End Select
            LoadAttachments()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' A maintenance change in the tree triggers the full rebuild, but only while the form is
    ''' visible.
    ''' </summary>
    Public Overrides Sub GlobalTreeServer_TreeMaintenanceChanged()
        MyBase.GlobalTreeServer_TreeMaintenanceChanged()
        If Me.Visible = False Then Exit Sub
        Call mnuRefresh_Click(Me, Nothing)
    End Sub

    Private Sub LoadAttachments()
        Try
            ' Set flag so that set values events are ignored.
            ' We are loading from db, so this is not a user change
            m_bolIgnoreChanges = True
            ' RefreshAttachments sets and clears the same flag itself; this Finally also leaves it
            ' False if that call throws.
            Call RefreshAttachments()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        Finally
            ' Changes from user can now be recorded in ui
            m_bolIgnoreChanges = False
        End Try
    End Sub

    ''' <summary>
    ''' The attachment collection is read once and handed, together with the current selection, to
    ''' each category. The null checks let this run before PopulateRules has built the controls.
    ''' </summary>
    Private Sub RefreshAttachments()
        Try
            m_bolIgnoreChanges = True

            Dim objAttachments As RuleAttachmentCollection = EnterpriseModule.Servers.SqlManageServer.MaintenanceRulesAttachments
            ' Assign property values in respective screen areas
            If Not m_objCategoryProperty Is Nothing Then m_objCategoryProperty.LoadAttachments(GlobalTreeServer.SelectedItems, objAttachments)
            If Not m_objCategoryBackup Is Nothing Then m_objCategoryBackup.LoadAttachments(GlobalTreeServer.SelectedItems, objAttachments)
            If Not m_objCategoryOptimization Is Nothing Then m_objCategoryOptimization.LoadAttachments(GlobalTreeServer.SelectedItems, objAttachments)
            If Not m_objCategoryUser Is Nothing Then m_objCategoryUser.LoadAttachments(GlobalTreeServer.SelectedItems, objAttachments)
            EnterpriseModule.IndicateNoChangeButton(mnuSave)
            ' Values now match the server rather than any suite, so the combo returns to the
            ' placeholder; that raises SelectedIndexChanged, which loads nothing for it.
            ResetSuiteList()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        Finally
            m_bolIgnoreChanges = False
        End Try
    End Sub

    ''' <summary>
    ''' Loads the named suite into all four categories without touching the server. Save is flagged
    ''' only when the first selected item is a database; for example, with a server node selected
    ''' the values change on screen but Save stays unflagged.
    ''' </summary>
    Private Sub LoadMaintenanceSuite(ByVal strSuiteName As String)
        Try
            ' ********************************************************
            ' * For each rule, assign values saved for this suite name

            ' Assign property values in respective screen areas
            m_objCategoryProperty.LoadMaintenanceSuite(strSuiteName)
            m_objCategoryBackup.LoadMaintenanceSuite(strSuiteName)
            m_objCategoryOptimization.LoadMaintenanceSuite(strSuiteName)
            m_objCategoryUser.LoadMaintenanceSuite(strSuiteName)

            If Not GlobalTreeServer.SelectedItems Is Nothing Then
                If GlobalTreeServer.SelectedItems.Count > 0 Then
                    ' Only the first selected item's type is checked, so a mixed selection is
                    ' judged by it alone.
                    If GlobalTreeServer.SelectedItems(0).SelectionType = TreeSelection.TreeSelectionTypeEnum.Database Then
                        EnterpriseModule.IndicateChangedButton(mnuSave)
                    End If
                End If
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: the old controls are disposed, new ones are built, then filled by
    ''' RefreshAttachments. Filling before PopulateRules would skip all four through the null
    ''' checks. AllowAttachments comes last because it writes to the new controls.
    ''' </summary>
    Private Sub mnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRefresh.Click
        Try
            ClearScreen()
            PopulateRules()
            RefreshAttachments()
            LoadMaintenanceSuitesList()
            ResetSuiteList()
            ' AndAlso keeps Count from being read when SelectedItems is Nothing.
            If Not GlobalTreeServer.SelectedItems Is Nothing AndAlso GlobalTreeServer.SelectedItems.Count > 0 Then
                If GlobalTreeServer.SelectedItems(0).SelectionType = TreeSelection.TreeSelectionTypeEnum.Database Then
                    ' Multi database operations support at this level
                    Me.AllowAttachments = True
                Else
                    Me.AllowAttachments = False
                End If
            Else
                Me.AllowAttachments = False
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub ResetSuiteList()
        Try

            ' Setting SelectedIndex to 0 on an empty combo would throw
            ' ArgumentOutOfRangeException, hence the count check.
            If mnuSuiteCombo.Items.Count > 0 Then mnuSuiteCombo.SelectedIndex = 0
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' The resulting layout is: placeholder at index 0, each saved suite name in server order, then
    ''' the default entry. With suites A and B, the items are placeholder, A, B, default, four in
    ''' total.
    ''' </summary>
    Private Sub LoadMaintenanceSuitesList()
        ' Populates maintenance suites selection in the right upper corner
        Try
            Dim objSuite As MaintenanceSuite
            mnuSuiteCombo.Items.Clear()

            mnuSuiteCombo.Items.Add(c_strSuiteSelect)

            For Each objSuite In EnterpriseModule.Servers.SqlManageServer.SQLManage.MaintenanceSuites
                mnuSuiteCombo.Items.Add(objSuite.Name)
            Next
            ' Append the default suite name to the end
            mnuSuiteCombo.Items.Add(c_strSuiteSQLManage)
            mnuSuiteCombo.SelectedIndex = 0
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Three cases: the default entry runs the wizard for database selections and then rebuilds
    ''' everything; the placeholder or empty text does nothing; any other text is taken as a suite
    ''' name. With no selection, the default entry does nothing. The rebuild resets the combo to the
    ''' placeholder, which re-enters this handler harmlessly.
    ''' </summary>
    Private Sub mnuSuiteCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSuiteCombo.SelectedIndexChanged
        Try
            If mnuSuiteCombo.Text = c_strSuiteSQLManage Then
                ' Run the wizard again 
                If Not GlobalTreeServer.SelectedItems Is Nothing Then
                    If GlobalTreeServer.SelectedItems.Count > 0 Then
                        If GlobalTreeServer.SelectedItems(0).SelectionType = TreeSelection.TreeSelectionTypeEnum.Database Then
                            ' The wizard receives this form and attaches the default rules to the
                            ' selected items.
                            Dim wizDefaultSetup As New ezsmWizard(Me)
                            wizDefaultSetup.AttachDefaultRulesDialog(GlobalTreeServer.SelectedItems)
                            mnuRefresh_Click(sender, e)
                        Else
                            Throw New Exception("Please select only database objects")
                        End If
                    End If
                End If
            ElseIf mnuSuiteCombo.Text <> c_strSuiteSelect And mnuSuiteCombo.Text <> "" Then
                ' Open the maintenance suite
                Call LoadMaintenanceSuite(mnuSuiteCombo.Text)
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The checks run in a fixed order: the default entry is refused, then the placeholder or an
    ''' empty name, then a save with no checked rule in any category. Any failure jumps to the catch
    ''' and is logged.
    ''' </summary>
    Private Sub mnuSuiteSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSuiteSave.Click
        Try
            If mnuSuiteCombo.Text = c_strSuiteSQLManage Then
                Throw New Exception("This default suite cannot be altered")
            End If

            If mnuSuiteCombo.Text = c_strSuiteSelect Or mnuSuiteCombo.Text = "" Then
                Throw New Exception("Please supply/select a valid maintenance suite name")
            End If


            If m_objCategoryProperty.HasCheckedRules = False And m_objCategoryBackup.HasCheckedRules = False And m_objCategoryOptimization.HasCheckedRules = False And m_objCategoryUser.HasCheckedRules = False Then
                Throw New Exception("No rules are selected in any category, a maintenance suite cannot be created. Please select (check) the rules from which you wish to create the suite and try again.")
            End If

            SaveSuite(Trim(mnuSuiteCombo.Text))
            ' The trimmed name is captured before LoadMaintenanceSuitesList resets the combo to
            ' the placeholder. For example, " Nightly " is saved and reselected as "Nightly",
            ' although the message box shows the untrimmed text.
            Dim strLastSuiteName As String = Trim(mnuSuiteCombo.Text)
            MsgBox("Maintenance suite """ & mnuSuiteCombo.Text & """ was saved SUCCESSFULLY", MsgBoxStyle.Information)
            LoadMaintenanceSuitesList()
            GlobalTreeServer.RefreshMaintenanceSuites()
            ' Restore back
            If mnuSuiteCombo.Items.Contains(strLastSuiteName) = True Then
                mnuSuiteCombo.SelectedItem = strLastSuiteName
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub


    ''' <summary>
    ''' Exceptions are logged here and rethrown to the caller.
    ''' </summary>
    Private Sub SaveSuite(ByVal strSuiteName As String)
        Try
            ' It will be recreated on save
            EnterpriseModule.Servers.SqlManageServer.SQLManage.MaintenanceSuites(strSuiteName).Delete()

            ' The categories write under the suite name only after the existing suite has been
            ' deleted, in the same order they were built.
            m_objCategoryProperty.SaveRulesToSuite(strSuiteName)
            m_objCategoryBackup.SaveRulesToSuite(strSuiteName)
            m_objCategoryOptimization.SaveRulesToSuite(strSuiteName)
            m_objCategoryUser.SaveRulesToSuite(strSuiteName)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            ' Rethrowing sends the failure to mnuSuiteSave_Click's catch, so the success message
            ' and list reload there are skipped.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same guards as saving; the list reload and the tree's suite refresh below run after
    ''' DeleteSuite whether or not the user confirmed.
    ''' </summary>
    Private Sub mnuSuiteDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSuiteDelete.Click
        Try
            If mnuSuiteCombo.Text = c_strSuiteSQLManage Then
                Throw New Exception("This default suite cannot be altered")
            End If

            If mnuSuiteCombo.Text = c_strSuiteSelect Or mnuSuiteCombo.Text = "" Then
                Throw New Exception("Please supply/select a valid maintenance suite name")
            End If

            DeleteSuite(mnuSuiteCombo.Text)

            LoadMaintenanceSuitesList()
            GlobalTreeServer.RefreshMaintenanceSuites()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub


    Private Sub DeleteSuite(ByVal strSuiteName As String)
        Try
            Dim enuResult As DialogResult
            ' MsgBox returns a MsgBoxResult that is converted for this DialogResult variable; the
            ' Yes members of both enumerations share the same value, so the comparison matches a
            ' Yes answer.
            enuResult = MsgBox("Are you sure you wish to delete the maintenance suite """ & strSuiteName & """?", MsgBoxStyle.YesNo)
            If enuResult = DialogResult.Yes Then
                EnterpriseModule.Servers.SqlManageServer.SQLManage.MaintenanceSuites(strSuiteName).Delete()
                LoadMaintenanceSuitesList()
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Each of the four new-rule menu items opens the matching ezsmWizard entry with an empty
    ''' string as first argument; these handlers do not refresh the form afterwards.
    ''' </summary>
    Private Sub DATABASEPROPERTIESRULEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DATABASEPROPERTIESRULEToolStripMenuItem.Click
        Try
            Dim objWizard As New ezsmWizard(Me)
            objWizard.NewRuleWizard("", Nothing)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub DATABASEBACKUPRULEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DATABASEBACKUPRULEToolStripMenuItem.Click
        Try
            Dim objWizard As New ezsmWizard(Me)
            objWizard.NewBackUpRule("", Nothing)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub DATABASEOPTIMIZATIONRULEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DATABASEOPTIMIZATIONRULEToolStripMenuItem.Click
        Try
            Dim objWizard As New ezsmWizard(Me)
            objWizard.NewOptimizationRuleWizard("")
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub USERDEFINEDMAINTENANCERULEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles USERDEFINEDMAINTENANCERULEToolStripMenuItem.Click
        Try
            Dim objWizard As New ezsmWizard(Me)
            objWizard.NewUserDefindMaintenanceRule("")
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This is a shared Control setting, so turning off the cross-thread access check applies
        ' to every control in the process, not only this form.
        Control.CheckForIllegalCrossThreadCalls = False

        ' Add any initialization after the InitializeComponent() call.

    End Sub


End Class
