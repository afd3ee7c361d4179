''' <summary>
''' Collects the settings of a DrpRule in a multi-tab wizard, prefilled from an existing rule when
''' one is passed in, and exposes the user's choices through read-only properties. Choosing a source
''' server starts a background thread that lists that server's eligible databases and the eligible
''' destination servers, marshalling list and table updates back to the UI thread through Invoke.
''' Checked source databases are mirrored into m_tblBackupLocation, a DataTable keyed by database
''' name that backs the folder grid and feeds SourceDatabases. Most control changes rerun the
''' validators, which recolor the tabs, enable Finish only when all three pass, and uncheck
''' destination servers that already hold a database of the target name. The schedule lives in a
''' lazily created frmSchedule dialog whose values the Freq and Active properties read back.
''' </summary>
Public Class ezmsDrpRuleWizard

#Region "Constants"

    ''' <summary>
    ''' Each name is used both as a DataTable column and, because the grid is bound to that table,
    ''' as the grid column key looked up in radDrpBackupType_CheckedChanged; renaming one also
    ''' changes the header the user sees.
    ''' </summary>
    Private Const c_strGridColumnDatabaseName As String = "Database Name"
    Private Const c_strGridColumnFolderData As String = "Data Backup Folder"
    Private Const c_strGridColumnFolderLog As String = "Log Backup Folder"
    Private Const c_strGridColumnFolderDiff As String = "Differential Backup Folder"

#End Region

#Region "Declerations"

    ''' <summary>
    ''' Holds only the most recently started loading thread; each source server change replaces it
    ''' with a new one.
    ''' </summary>
    Private m_trdLoadValues As System.Threading.Thread
    ''' <summary>
    ''' One row per checked source database, keyed by database name, holding its data, log and
    ''' differential folders; created by InitiateBackupLocationTable, which must run before any
    ''' ItemChecked handling.
    ''' </summary>
    Private m_tblBackupLocation As DataTable
    ''' <summary>
    ''' Created on the first read of the Schedule property and then reused, so the schedule edited
    ''' in the dialog persists across openings and is what the Freq and Active properties return.
    ''' </summary>
    Private m_objSchedule As frmSchedule
    ''' <summary>
    ''' The rule being edited, or Nothing when a new rule is created; it is only read in this form.
    ''' </summary>
    Private m_objDrpRule As BelvoNor.Engine.Pro.DrpRule

#End Region

    ''' <summary>
    ''' Order matters: the table must exist before the handlers run, the handlers are called with
    ''' Nothing to set label counts and enabled states once, and the handle must exist before the
    ''' loading thread calls Invoke.
    ''' </summary>
    Sub New(Optional ByRef objDrpRule As BelvoNor.Engine.Pro.DrpRule = Nothing)

        ' This call is required by the designer.
        InitializeComponent()
        ' Stored before anything else runs, since the handlers and loaders below branch on
        ' DrpRule.
        m_objDrpRule = objDrpRule
        ' Must precede the ItemChecked calls below, which read and fill m_tblBackupLocation.
        InitiateBackupLocationTable()
        ' Called with Nothing so only the count label and validation run; no grid row is added or
        ' removed.
        lstSourceDatabase_ItemChecked(Me, Nothing)
        lstDestinationServer_ItemChecked(Me, Nothing)
        radDrpSettings_CheckedChanged(Me, Nothing)
        radBackupSettingsPush_CheckedChanged(Me, Nothing)
        radUseSourceDatabaseName_CheckedChanged(Me, Nothing)
        ' Control.Invoke needs a window handle; forcing it here lets the background loader marshal
        ' calls before the form is shown.
        Me.CreateHandle()
        PopulateSourceServers()
        ' When no item ended up selected (no servers, or the rule's source server is absent from
        ' the list), no change event ran, so the handler is called directly to start loading; with
        ' nothing selected the loader's call fails and is swallowed.
        If cmbSourceServer.SelectedIndex < 0 Then cmbSourceServer_SelectedValueChanged(Me, Nothing)
        ' Reading Schedule here creates m_objSchedule, which btnDrpRuleSchedule_Click later uses
        ' directly.
        InitializeSchedule()
        ' Runs after the server list is filled; setting each radio raises its CheckedChanged
        ' handler, which shows the matching tab and enables the matching controls.
        LoadExistingRuleValues()
        ' Called explicitly because when the loaded backup type is already the checked option no
        ' CheckedChanged fires, yet the grid's column visibility still has to be applied.
        radDrpBackupType_CheckedChanged(Me, Nothing)

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region "Properties"

    ''' <summary>
    ''' Nothing when the wizard was opened for a new rule; most loading steps branch on this.
    ''' </summary>
    Public ReadOnly Property DrpRule() As BelvoNor.Engine.Pro.DrpRule
        Get
            Return m_objDrpRule
        End Get
    End Property

    ''' <summary>
    ''' Copies the existing rule's values into the controls; does nothing for a new rule.
    ''' </summary>
    Private Sub LoadExistingRuleValues()
        ' Any exception ends loading silently, so a value a control rejects, such as expiration
        ' days outside the numeric box's range, also leaves the name, enabled flag and backup type
        ' unloaded.
        Try
            ' Only do this if there is an existing rule object, namely the schedule
            If Not DrpRule Is Nothing Then
                'Load the suffix value if it isn't empty, consider "" same as not existing...
                If DrpRule.DestinationDatabaseNameSuffix <> "" Then
                    ' Checking this radio raises txtDestinationNameSuffix_Changed and ValidateAll
                    ' before the suffix text is set; setting the text then raises them again with
                    ' the real suffix.
                    radUseSourceDatabaseNameWithSuffix.Checked = True
                    txtDestinationNameSuffix.Text = DrpRule.DestinationDatabaseNameSuffix
                End If

                'Load the radio button type and the backup settings
                Select Case DrpRule.Type
                    ' A PULL rule leaves the push controls at their designer defaults.
                    Case BelvoNor.Engine.Pro.DrpRule.DrpTypeEnum.PULL
                        radDrpSettingsPull.Checked = True
                    Case BelvoNor.Engine.Pro.DrpRule.DrpTypeEnum.PUSH
                        radDrpSettingsPush.Checked = True
                        'Load the PUSH settings...
                        Select Case DrpRule.PushBackupType
                            Case BelvoNor.Engine.Pro.DrpRule.DrpPushBackupTypeEnum.ExistingOnly
                                radBackupSettingsPushExisting.Checked = True
                            Case BelvoNor.Engine.Pro.DrpRule.DrpPushBackupTypeEnum.ForceIfNeeded
                                radBackupSettingsPushForceIfNeeded.Checked = True
                            Case BelvoNor.Engine.Pro.DrpRule.DrpPushBackupTypeEnum.ForceAlways
                                radBackupSettingsPushForceAlways.Checked = True
                        End Select
                        ' Folder and expiration are loaded even for ExistingOnly, though
                        ' DrpForceBackupLocation then reports an empty location.
                        txtForceBackupLocation.Text = DrpRule.ForceBackupLocation
                        numForceBackupExpiration.Value = DrpRule.ForceBackupExpirationDays
                        chkInitiateFullBackupIfNeeded.Checked = DrpRule.InitiateFullBackupIfNeeded
                End Select

                'Load the rest of the values - Name, Enabled, BackupType
                txtDrpRuleName.Text = DrpRule.Name
                chkEnabled.Checked = DrpRule.Enabled
                Select Case DrpRule.BackupType
                    Case BelvoNor.Engine.Pro.DrpRule.DrpBackupTypeEnum.DATA
                        radDrpRuleSettingsFull.Checked = True
                    Case BelvoNor.Engine.Pro.DrpRule.DrpBackupTypeEnum.LOG
                        radDrpRuleSettingsLog.Checked = True
                    Case BelvoNor.Engine.Pro.DrpRule.DrpBackupTypeEnum.DIFF
                        radDrpRuleSettingsDiff.Checked = True
                End Select

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed, so a name of only spaces reads as empty and fails ValidateRuleSettings.
    ''' </summary>
    Public ReadOnly Property DrpRuleName() As String
        Get
            Return Trim(txtDrpRuleName.Text)
        End Get
    End Property

    Public ReadOnly Property DrpRuleEnabled() As Boolean
        Get
            Return chkEnabled.Checked
        End Get
    End Property

    ''' <summary>
    ''' Returns the selected item text; with an empty list it returns an empty string, which
    ''' GetSummaryHtml shows as N/A.
    ''' </summary>
    Public ReadOnly Property DrpSourceServerName() As String
        Get
            If cmbSourceServer.Items.Count = 0 Then
                Return ""
            Else
                Return cmbSourceServer.SelectedItem.ToString
            End If
        End Get
    End Property

    ''' <summary>
    ''' An empty result means destination databases keep the source names; otherwise the trimmed
    ''' suffix is appended, e.g. Sales with suffix _DR becomes Sales_DR, the name checked in
    ''' ValidateSourceDatabasesInDestinationServers.
    ''' </summary>
    Public ReadOnly Property DrpDestinationDatabaseNameSuffix() As String
        Get
            If radUseSourceDatabaseNameOnly.Checked = True Then
                Return ""
            Else
                Return Trim(txtDestinationNameSuffix.Text)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Anything other than Push checked counts as PULL.
    ''' </summary>
    Public ReadOnly Property DrpRuleType() As BelvoNor.Engine.Pro.DrpRule.DrpTypeEnum
        Get
            If radDrpSettingsPush.Checked Then
                Return BelvoNor.Engine.Pro.DrpRule.DrpTypeEnum.PUSH
            Else
                Return BelvoNor.Engine.Pro.DrpRule.DrpTypeEnum.PULL
            End If
        End Get
    End Property

    ''' <summary>
    ''' Diff is tested before Log, and DATA is the fallback when neither is checked.
    ''' </summary>
    Public ReadOnly Property DrpBackupType() As BelvoNor.Engine.Pro.DrpRule.DrpBackupTypeEnum
        Get
            If radDrpRuleSettingsDiff.Checked Then
                Return BelvoNor.Engine.Pro.DrpRule.DrpBackupTypeEnum.DIFF
            ElseIf radDrpRuleSettingsLog.Checked Then
                Return BelvoNor.Engine.Pro.DrpRule.DrpBackupTypeEnum.LOG
            Else
                Return BelvoNor.Engine.Pro.DrpRule.DrpBackupTypeEnum.DATA
            End If
        End Get
    End Property

    'PUSH Rules
    Public ReadOnly Property DrpPushBackupType() As BelvoNor.Engine.Pro.DrpRule.DrpPushBackupTypeEnum
        Get
            ' ForceAlways is tested first, then ForceIfNeeded; ExistingOnly is the fallback.
            If radBackupSettingsPushForceAlways.Checked Then
                Return BelvoNor.Engine.Pro.DrpRule.DrpPushBackupTypeEnum.ForceAlways
            ElseIf radBackupSettingsPushForceIfNeeded.Checked Then
                Return BelvoNor.Engine.Pro.DrpRule.DrpPushBackupTypeEnum.ForceIfNeeded
            Else
                Return BelvoNor.Engine.Pro.DrpRule.DrpPushBackupTypeEnum.ExistingOnly
            End If
        End Get
    End Property

    Public ReadOnly Property DrpForceBackupLocation() As String
        Get
            ' The location only matters when a backup may be forced, so ExistingOnly reports an
            ' empty location whatever the text box holds.
            If DrpPushBackupType = BelvoNor.Engine.Pro.DrpRule.DrpPushBackupTypeEnum.ExistingOnly Then
                Return ""
            Else
                Return Trim(txtForceBackupLocation.Text)
            End If
        End Get
    End Property

    Public ReadOnly Property DrpForceBackupExpirationDays() As Integer
        Get
            Return numForceBackupExpiration.Value
        End Get
    End Property

    Public ReadOnly Property DrpInitiateFullBackupIfNeeded() As Boolean
        Get
            Return chkInitiateFullBackupIfNeeded.Checked
        End Get
    End Property

#End Region

#Region "Schedule"

    ''' <summary>
    ''' Each of these ten properties reads one field of the dialog's schedule; the first read
    ''' creates the dialog through the Schedule property, seeded from the rule or from defaults.
    ''' </summary>
    Public ReadOnly Property FreqType() As Integer
        Get
            Return Schedule.freq_type
        End Get
    End Property

    Public ReadOnly Property FreqInterval() As Integer
        Get
            Return Schedule.freq_interval
        End Get
    End Property

    Public ReadOnly Property FreqSubdayType() As Integer
        Get
            Return Schedule.freq_subday_type
        End Get
    End Property

    Public ReadOnly Property FreqSubdayInterval() As Integer
        Get
            Return Schedule.freq_subday_interval
        End Get
    End Property

    Public ReadOnly Property FreqRelativeInterval() As Integer
        Get
            Return Schedule.freq_relative_interval
        End Get
    End Property

    Public ReadOnly Property FreqRecurrenceFactor() As Integer
        Get
            Return Schedule.freq_recurrence_factor
        End Get
    End Property

    Public ReadOnly Property ActiveStartDate() As Integer
        Get
            Return Schedule.active_start_date
        End Get
    End Property

    Public ReadOnly Property ActiveEndDate() As Integer
        Get
            Return Schedule.active_end_date
        End Get
    End Property

    Public ReadOnly Property ActiveStartTime() As Integer
        Get
            Return Schedule.active_start_time
        End Get
    End Property

    Public ReadOnly Property ActiveEndTime() As Integer
        Get
            Return Schedule.active_end_time
        End Get
    End Property

#End Region

#Region "Backup Location Grid"

    ''' <summary>
    ''' Rebuilt from the table on every read; the table's primary key keeps database names unique,
    ''' so Add meets no duplicate key. Hidden grid columns are still in the table, so log and diff
    ''' folders are returned whatever the backup type.
    ''' </summary>
    Public ReadOnly Property SourceDatabases() As Dictionary(Of String, SourceDatabaseFoldersStructure)
        Get
            Dim objSourceDatabases As New Dictionary(Of String, SourceDatabaseFoldersStructure)
            For Each drBackupFolders As DataRow In m_tblBackupLocation.Rows
                objSourceDatabases.Add(drBackupFolders(c_strGridColumnDatabaseName).ToString, _
                                       New SourceDatabaseFoldersStructure(drBackupFolders(c_strGridColumnDatabaseName).ToString, _
                                       drBackupFolders(c_strGridColumnFolderData).ToString, _
                                       drBackupFolders(c_strGridColumnFolderLog).ToString, _
                                       drBackupFolders(c_strGridColumnFolderDiff).ToString))
            Next
            Return objSourceDatabases
        End Get
    End Property

#End Region

#Region "Destination Servers"

    ''' <summary>
    ''' Server names come from sub-item 1, where PopulateDestinationServers stores them; only
    ''' checked items count, so servers unchecked by the conflict check are excluded.
    ''' </summary>
    Public ReadOnly Property DestinationServers() As System.Collections.Generic.List(Of String)
        Get
            Dim lstDestinationServers As New System.Collections.Generic.List(Of String)
            For Each lviDestinationServer As ListViewItem In lstDestinationServer.CheckedItems
                lstDestinationServers.Add(lviDestinationServer.SubItems(1).Text)
            Next
            Return lstDestinationServers
        End Get
    End Property

#End Region

#Region "Functions"

    ''' <summary>
    ''' Lazily creates the schedule dialog once: an existing rule copies its ten schedule values, a
    ''' new rule gets fixed defaults starting today.
    ''' </summary>
    Private ReadOnly Property Schedule() As frmSchedule
        Get
            If m_objSchedule Is Nothing Then
                m_objSchedule = New frmSchedule
                If Not DrpRule Is Nothing Then
                    m_objSchedule.Schedule = New BelvoNor.Engine.Base.SqlJobSchedule(DrpRule.FreqType, DrpRule.FreqInterval, DrpRule.FreqSubdayType, DrpRule.FreqSubdayInterval, DrpRule.FreqRelativeInterval, DrpRule.FreqRecurrenceFactor, DrpRule.ActiveStartDate, DrpRule.ActiveEndDate, DrpRule.ActiveStartTime, DrpRule.ActiveEndTime)
                Else
                    ' The start date is the current date turned into an integer by
                    ' TranslateDateToInteger; the other arguments are fixed defaults.
                    m_objSchedule.Schedule = New BelvoNor.Engine.Base.SqlJobSchedule(4, 1, 8, 5, 0, 0, CInt(EnterpriseModule.TranslateDateToInteger(Now())), 99991231, 0, 235959)
                End If
            End If
            Return m_objSchedule
        End Get
    End Property

#End Region

#Region "Subs"

    Private Sub InitializeSchedule()
        Try
            ' If only the description fails, the dialog has still been created by the Schedule
            ' read, so the schedule button keeps working.
            txtDrpRuleSchedule.Text = Schedule.Schedule.Description
        Catch ex As Exception
            'Don't cause failure if schedule descriptino failed or not showing?
        End Try
    End Sub

    Private Sub InitiateBackupLocationTable()
        Try
            m_tblBackupLocation = New DataTable
            ' Columns added by name alone are string columns, so names and folders are stored as
            ' text.
            m_tblBackupLocation.Columns.Add(c_strGridColumnDatabaseName)
            m_tblBackupLocation.Columns.Add(c_strGridColumnFolderData)
            m_tblBackupLocation.Columns.Add(c_strGridColumnFolderLog)
            m_tblBackupLocation.Columns.Add(c_strGridColumnFolderDiff)

            ' The primary key on the name enables Rows.Contains and Rows.Find in
            ' lstSourceDatabase_ItemChecked and keeps one row per database.
            m_tblBackupLocation.PrimaryKey = New DataColumn() {m_tblBackupLocation.Columns(c_strGridColumnDatabaseName)}

            dgBackupSettingsPullManualLocation.DataSource = m_tblBackupLocation
            ' Indexes follow the Add order above: the name column is fixed and only the three
            ' folder columns can be edited.
            dgBackupSettingsPullManualLocation.Columns(0).ReadOnly = True
            dgBackupSettingsPullManualLocation.Columns(1).ReadOnly = False
            dgBackupSettingsPullManualLocation.Columns(2).ReadOnly = False
            dgBackupSettingsPullManualLocation.Columns(3).ReadOnly = False
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    Private Sub ClearBackupLocationTable()
        Try
            ' Called before a new server's databases are listed so folder rows of the previous
            ' server do not remain.
            m_tblBackupLocation.Rows.Clear()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Keeps m_tblBackupLocation in step with the checked source databases and revalidates; e is
    ''' Nothing when called for setup, and PopulateSourceDatabases also calls it with built events
    ''' for items added already checked.
    ''' </summary>
    Private Sub lstSourceDatabase_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstSourceDatabase.ItemChecked
        Try
            ' Counts checked items, e.g. three checked databases show (3 selected).
            lblSourceDatabaseCount.Text = "(" & lstSourceDatabase.CheckedItems.Count.ToString & " selected)"

            'Update the backup location table
            'Add row if required
            'Or remove row if needed
            If Not e Is Nothing Then
                If e.Item.Checked Then
                    ' The row check makes a repeated checked event for the same database harmless,
                    ' such as the replay from PopulateSourceDatabases.
                    If Not m_tblBackupLocation.Rows.Contains(e.Item.SubItems(1).Text) Then
                        'Add new row here
                        'Try to get the paths using the existing rule first...
                        Dim objSourceDatabaseFolders As BelvoNor.Engine.Pro.Database.DefaultBackupFolder
                        Try
                            If Not DrpRule Is Nothing Then
                                ' Folders come from the rule first, so re-checking a database of
                                ' the edited rule restores its saved paths rather than the server
                                ' defaults.
                                If DrpRule.SourceDatabases.ContainsKey(e.Item.SubItems(1).Text) Then
                                    'This db already had a source in this drp rule, so populate it from there.
                                    With m_tblBackupLocation.Rows
                                        .Add(New Object() {e.Item.SubItems(1).Text, _
                                                           DrpRule.SourceDatabases(e.Item.SubItems(1).Text).BackupFolderData, _
                                                           DrpRule.SourceDatabases(e.Item.SubItems(1).Text).BackupFolderLog, _
                                                           DrpRule.SourceDatabases(e.Item.SubItems(1).Text).BackupFolderDiff})
                                    End With
                                Else
                                    ' A database new to the rule takes the server's remote default
                                    ' folders.
                                    objSourceDatabaseFolders = EnterpriseModule.Servers(cmbSourceServer.SelectedItem.ToString).Databases.Item(e.Item.SubItems(1).Text).DefaultBackupFoldersRemote
                                    With m_tblBackupLocation.Rows
                                        .Add(New Object() {e.Item.SubItems(1).Text, _
                                                           objSourceDatabaseFolders.Data, _
                                                           objSourceDatabaseFolders.Log, _
                                                           objSourceDatabaseFolders.Differential})
                                    End With
                                End If
                            Else
                                objSourceDatabaseFolders = EnterpriseModule.Servers(cmbSourceServer.SelectedItem.ToString).Databases.Item(e.Item.SubItems(1).Text).DefaultBackupFoldersRemote
                                With m_tblBackupLocation.Rows
                                    .Add(New Object() {e.Item.SubItems(1).Text, _
                                                       objSourceDatabaseFolders.Data, _
                                                       objSourceDatabaseFolders.Log, _
                                                       objSourceDatabaseFolders.Differential})
                                End With
                            End If
                        Catch ex As Exception
                            ' Any lookup failure still adds the row, with empty folders, so the
                            ' database stays in SourceDatabases and the user can type the paths.
                            With m_tblBackupLocation.Rows
                                .Add(New Object() {e.Item.SubItems(1).Text, _
                                                   "", _
                                                   "", _
                                                   ""})
                            End With
                        End Try
                    End If
                Else
                    ' Unchecking drops the row, so SourceDatabases and the summary no longer list
                    ' the database.
                    If m_tblBackupLocation.Rows.Contains(e.Item.SubItems(1).Text) Then
                        'Remove row here
                        m_tblBackupLocation.Rows.Remove(m_tblBackupLocation.Rows.Find(e.Item.SubItems(1).Text))
                    End If
                End If
            End If

            'Make sure no overlap...
            ValidateSourceDatabasesInDestinationServers()

            'Update finish button
            ValidateSourceDatabases()
        Catch ex As Exception
            ' Nothing, no part should fail...
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the count and the destination tab state; the conflict check may uncheck the item
    ''' just checked, which raises this handler again.
    ''' </summary>
    Private Sub lstDestinationServer_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstDestinationServer.ItemChecked
        Try
            lblDestinationServerCount.Text = "(" & lstDestinationServer.CheckedItems.Count.ToString & " selected)"

            'Make sure no overlap...
            ValidateSourceDatabasesInDestinationServers()

            'Update finish button
            ValidateDestinationServers()
        Catch ex As Exception
            'No part should fail...
        End Try
    End Sub

    ''' <summary>
    ''' Handles both radios, so a switch runs it twice, once for the option losing its check and
    ''' once for the one gaining it; both runs read the current state and give the same result.
    ''' </summary>
    Private Sub radDrpSettings_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radDrpSettingsPull.CheckedChanged, radDrpSettingsPush.CheckedChanged
        Try
            If radDrpSettingsPull.Checked Then
                'Pull Settings
                picDrpSettings.Image = My.Resources.DrpSketchPULL
                lblDrpRuleScheduleDest.Text = "On the destination server"
                ' Only one of the two backup-settings tabs is shown, matching the chosen
                ' direction.
                ShowTab("tabBackupSettingsPull")
                HideTab("tabBackupSettingsPush")
            Else
                'Push Settings
                picDrpSettings.Image = My.Resources.DrpSketchPUSH
                lblDrpRuleScheduleDest.Text = "On the source server"
                ShowTab("tabBackupSettingsPush")
                HideTab("tabBackupSettingsPull")
            End If
        Catch ex As Exception
            'Don't do nothing, as the screen should still work without this
        End Try
    End Sub

    ''' <summary>
    ''' Handles all three push radios; the force location, browse button and expiration controls are
    ''' enabled only for ForceIfNeeded or ForceAlways, in step with DrpForceBackupLocation returning
    ''' empty for ExistingOnly.
    ''' </summary>
    Private Sub radBackupSettingsPush_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radBackupSettingsPushExisting.CheckedChanged, radBackupSettingsPushForceIfNeeded.CheckedChanged, radBackupSettingsPushForceAlways.CheckedChanged
        Try
            lblForceBackupLocationTitle.Enabled = radBackupSettingsPushForceIfNeeded.Checked Or radBackupSettingsPushForceAlways.Checked
            txtForceBackupLocation.Enabled = radBackupSettingsPushForceIfNeeded.Checked Or radBackupSettingsPushForceAlways.Checked
            btnForceBackupLocation.Enabled = radBackupSettingsPushForceIfNeeded.Checked Or radBackupSettingsPushForceAlways.Checked
            lblForceBackupExpirationTitle.Enabled = radBackupSettingsPushForceIfNeeded.Checked Or radBackupSettingsPushForceAlways.Checked
            numForceBackupExpiration.Enabled = radBackupSettingsPushForceIfNeeded.Checked Or radBackupSettingsPushForceAlways.Checked
            lblForceBackupExpirationDays.Enabled = radBackupSettingsPushForceIfNeeded.Checked Or radBackupSettingsPushForceAlways.Checked
        Catch ex As Exception
            'Don't do nothing, as the screen should still work without this
        End Try
    End Sub

    ''' <summary>
    ''' Fills the source combo from all known servers and selects one; a selection change raises
    ''' cmbSourceServer_SelectedValueChanged, which starts a loading thread.
    ''' </summary>
    Private Sub PopulateSourceServers()
        Try
            'Populate servers to a combobox
            cmbSourceServer.Items.Clear()
            For Each svrServer As BelvoNor.Engine.Pro.SQLServer In EnterpriseModule.Servers.Servers.Values
                cmbSourceServer.Items.Add(svrServer.Name)
            Next

            'Select the first server if there are servers
            If cmbSourceServer.Items.Count > 0 Then
                If Not DrpRule Is Nothing Then
                    ' If the rule's source server is not in the list, nothing becomes selected and
                    ' the constructor starts loading itself.
                    cmbSourceServer.SelectedItem = DrpRule.SourceServer
                Else
                    cmbSourceServer.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            ' Don't care
        End Try
    End Sub

    ''' <summary>
    ''' Lists the server's databases that can take part in a rule, pre-checks the rule's own
    ''' databases and replaces the list and folder table; it normally runs on the loading thread, so
    ''' control access goes through Invoke when required.
    ''' </summary>
    Private Sub PopulateSourceDatabases(ByVal strServerName As String)
        Try
            'Stop the SUB here if the thread was aborted and we were invoked
            If System.Threading.Thread.CurrentThread.ThreadState = Threading.ThreadState.AbortRequested Then Exit Sub

            'Start loading...
            If Me.InvokeRequired Then
                Me.Invoke(New EnterpriseModule.StartLoadingPicDelegate(AddressOf EnterpriseModule.StartLoadingPic), _
                                                         lstSourceDatabase.Location, picLoadingDatabases, True)
            Else
                EnterpriseModule.StartLoadingPic(lstSourceDatabase.Location, picLoadingDatabases, True)
            End If

            'Load databases
            Dim lstoListItems As New List(Of ListViewItem)
            Dim lviListItem As ListViewItem = Nothing
            ' Throws if strServerName is not a known server; the catch then leaves only the
            ' loading picture to be stopped.
            For Each objDatabase As BelvoNor.Engine.Pro.Database In EnterpriseModule.Servers.Item(strServerName).Databases.Values
                Select Case objDatabase.Type
                    Case BelvoNor.Engine.Pro.Database.DatabaseTypeEnum.SqlManageDatabase, BelvoNor.Engine.Pro.Database.DatabaseTypeEnum.SystemDatabase
                        'No drp is possible on master or system databases
                    Case Else
                        ' Only online, writable databases are offered, e.g. an offline or
                        ' READ_ONLY database does not appear.
                        If objDatabase.Status = BelvoNor.Engine.Base.DatabasePropertiesBASE.StatusEnum.Online AndAlso _
                           objDatabase.Updateability <> BelvoNor.Engine.Base.DatabasePropertiesBASE.UpdateabilityEnum.READ_ONLY Then
                            lviListItem = New ListViewItem
                            ' Name and sub-item 1 both hold the database name; other methods read
                            ' sub-item 1 to identify it.
                            lviListItem.Name = objDatabase.Name
                            lviListItem.SubItems.Add(objDatabase.Name)
                            ' Pre-checks databases already in the edited rule.
                            If Not DrpRule Is Nothing AndAlso DrpRule.SourceDatabases.ContainsKey(objDatabase.Name) Then
                                lviListItem.Checked = True
                            End If
                            lstoListItems.Add(lviListItem)
                        End If
                End Select
            Next

            'Initiate table for this specific server
            If Me.InvokeRequired Then
                ' The folder table is cleared before the new items arrive, so the replay below
                ' rebuilds rows only for this server.
                Me.Invoke(New ClearBackupLocationTableDelegate(AddressOf ClearBackupLocationTable))
                Me.Invoke(New EnterpriseModule.AddListItemsDelegate(AddressOf EnterpriseModule.AddListItems), lstSourceDatabase, lstoListItems)

                'Fix column
                Me.Invoke(New FixColumnWidthDelegate(AddressOf FixColumWidth), lstSourceDatabase)

                'Validate everything...
                Me.Invoke(New ValidateAllDelegate(AddressOf ValidateAll), Nothing, Nothing)
            Else
                ClearBackupLocationTable()
                EnterpriseModule.AddListItems(lstSourceDatabase, lstoListItems)

                'Fix column
                FixColumWidth(lstSourceDatabase)

                'Validate everything...
                ValidateAll(Nothing, Nothing)
            End If

            ' Mono's ListView raises no ItemChecked for the items added checked (an existing rule's
            ' databases), so their folder rows are added here.
            For Each lviChecked As ListViewItem In lstoListItems.FindAll(Function(lvi) lvi.Checked)
                ' Each replay adds the folder row for a pre-checked database, taking the rule's
                ' saved folders.
                Me.Invoke(New MethodInvoker(Sub() lstSourceDatabase_ItemChecked(Me, New ItemCheckedEventArgs(lviChecked))))
            Next
        Catch ex As Exception
            'Don't do anything on error, both gui operations are not critical
        Finally
            'Stop loading...
            If Me.InvokeRequired Then
                ' The loading picture is stopped in every case, including when listing the items
                ' failed.
                ' The wizard may have been closed while it loaded; its handle is gone then.
                Try
                    Me.Invoke(New EnterpriseModule.StopLoadingPicDelegate(AddressOf EnterpriseModule.StopLoadingPic), picLoadingDatabases)
                Catch ex As Exception
                End Try
            Else
                EnterpriseModule.StopLoadingPic(picLoadingDatabases)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Each change starts a fresh background thread for the server queries so the form stays
    ''' responsive; an earlier thread is not stopped here. ValidateAll also handles this event.
    ''' </summary>
    Private Sub cmbSourceServer_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSourceServer.SelectedValueChanged
        Try
            m_trdLoadValues = New Threading.Thread(AddressOf SourceServerChangedHandlerAsync)
            m_trdLoadValues.Start()
        Catch ex As Exception
            'CPU Resources...
        End Try
    End Sub

    ''' <summary>
    ''' Databases load before destination servers, and both depend on the combo's current selection.
    ''' </summary>
    Private Sub SourceServerChangedHandlerAsync()
        Try
            'Populate the databases and destination servers for this database.
            PopulateSourceDatabases(cmbSourceServer.SelectedItem.ToString)
            PopulateDestinationServers()
        Catch ex As Exception
            'Don't do anything on error, both gui operations are not critical
        End Try
    End Sub

    ''' <summary>
    ''' Lists servers that may receive the copies and pre-checks the rule's destination servers;
    ''' like the database loader, it may run on the loading thread.
    ''' </summary>
    Private Sub PopulateDestinationServers()
        Try
            'Stop the SUB here if the thread was aborted and we were invoked
            If System.Threading.Thread.CurrentThread.ThreadState = Threading.ThreadState.AbortRequested Then Exit Sub

            'Start loading...
            If Me.InvokeRequired Then
                Me.Invoke(New EnterpriseModule.StartLoadingPicDelegate(AddressOf EnterpriseModule.StartLoadingPic), _
                                                         lstDestinationServer.Location, picLoadingServers, True)
            Else
                EnterpriseModule.StartLoadingPic(lstDestinationServer.Location, picLoadingServers, True)
            End If

            'Populate servers to a list
            Dim lstoListItems As New List(Of ListViewItem)
            Dim lviListItem As ListViewItem = Nothing
            ' A server qualifies when it is not the source and its Version compares at least equal
            ' to the source's, so a server of an older version than the source is not listed.
            For Each svrServer As BelvoNor.Engine.Pro.SQLServer In EnterpriseModule.Servers.Servers.Values
                'Don't add the current source server or any lower version server...
                If svrServer.Name <> cmbSourceServer.SelectedItem.ToString AndAlso _
                   EnterpriseModule.Servers(cmbSourceServer.SelectedItem.ToString).Version <= svrServer.Version Then
                    lviListItem = New ListViewItem
                    lviListItem.Name = svrServer.Name
                    lviListItem.SubItems.Add(svrServer.Name)
                    ' Pre-checks destination servers already in the edited rule.
                    If Not DrpRule Is Nothing AndAlso DrpRule.DestinationServers.ContainsKey(svrServer.Name) Then
                        lviListItem.Checked = True
                    End If
                    lstoListItems.Add(lviListItem)
                End If
            Next

            ' Unlike the database list, no folder table is involved, so only the items, column
            ' width and validation are updated.
            If Me.InvokeRequired Then
                Me.Invoke(New EnterpriseModule.AddListItemsDelegate(AddressOf EnterpriseModule.AddListItems), lstDestinationServer, lstoListItems)

                'Fix column
                Me.Invoke(New FixColumnWidthDelegate(AddressOf FixColumWidth), lstDestinationServer)

                'Validate everything...
                Me.Invoke(New ValidateAllDelegate(AddressOf ValidateAll), Nothing, Nothing)
            Else
                EnterpriseModule.AddListItems(lstDestinationServer, lstoListItems)

                'Fix column
                FixColumWidth(lstDestinationServer)

                'Validate everything...
                ValidateAll(Nothing, Nothing)
            End If
        Catch ex As Exception
            'Don't do anything on error, both gui operations are not critical
        Finally
            'Stop loading...
            If Me.InvokeRequired Then
                ' The wizard may have been closed while it loaded; its handle is gone then.
                Try
                    Me.Invoke(New EnterpriseModule.StopLoadingPicDelegate(AddressOf EnterpriseModule.StopLoadingPic), picLoadingServers)
                Catch ex As Exception
                End Try
            Else
                EnterpriseModule.StopLoadingPic(picLoadingServers)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Unchecks and colors red each destination server that already holds a database of the name a
    ''' checked source database would get, and shows lblWarning when any conflict exists; with no
    ''' source database checked the servers are left untouched.
    ''' </summary>
    Private Sub ValidateSourceDatabasesInDestinationServers()
        Try
            Dim fError As Boolean = False
            'Loop through all destination servers
            For Each lviDestinationServer As ListViewItem In lstDestinationServer.Items
                'For each destination server check that there is no source database
                If lstSourceDatabase.CheckedItems.Count > 0 Then
                    ' Starts from the current check state, so servers without a conflict keep the
                    ' user's choice.
                    Dim fChecked As Boolean = lviDestinationServer.Checked
                    Dim clrForeColor As Color = Color.Black
                    ' A destination name missing from EnterpriseModule.Servers throws here and the
                    ' catch ends the whole pass, leaving lblWarning as it was.
                    With EnterpriseModule.Servers(lviDestinationServer.SubItems(1).Text).Databases
                        For Each lviSourceDatabase As ListViewItem In lstSourceDatabase.CheckedItems
                            ' A server and database already paired in the edited rule are not
                            ' flagged as long as the suffix is unchanged; changing the suffix
                            ' brings the check back.
                            If Not DrpRule Is Nothing AndAlso _
                                   DrpRule.DestinationServers.ContainsKey(lviDestinationServer.SubItems(1).Text) AndAlso _
                                   DrpRule.SourceDatabases.ContainsKey(lviSourceDatabase.SubItems(1).Text) AndAlso _
                                   DrpRule.DestinationDatabaseNameSuffix = DrpDestinationDatabaseNameSuffix Then
                                'Do not perform any validation as this database was already part of this drp rule
                            Else
                                ' Example: source Sales with suffix _DR conflicts only if the
                                ' server has Sales_DR; without a suffix it conflicts if the server
                                ' has Sales.
                                If radUseSourceDatabaseNameWithSuffix.Checked Then
                                    'No conflict here if you add a suffix
                                    If Not .ContainsKey(lviSourceDatabase.SubItems(1).Text & Trim(txtDestinationNameSuffix.Text)) Then
                                        Continue For
                                    End If
                                Else
                                    'Conflict here if you use same name only
                                    If Not .ContainsKey(lviSourceDatabase.SubItems(1).Text) Then
                                        Continue For
                                    End If
                                End If
                                'Found a conflict...
                                clrForeColor = Color.Red
                                fChecked = False
                                fError = True
                                ' One conflicting database is enough to mark the server, so the
                                ' rest are skipped.
                                Exit For
                            End If
                        Next
                    End With
                    ' Changing Checked from true to false raises lstDestinationServer_ItemChecked,
                    ' which runs this check again; it finds the same conflicts and settles.
                    lviDestinationServer.Checked = fChecked
                    lviDestinationServer.ForeColor = clrForeColor
                End If
            Next

            ' Set after the loop, so the warning reflects every server in this pass.
            lblWarning.Visible = fError
        Catch ex As Exception
            'Don't do anything...
        End Try
    End Sub

    ''' <summary>
    ''' Rechecks conflicts when the suffix text or the suffix option changes; ValidateAll handles
    ''' the same events for the tab states.
    ''' </summary>
    Private Sub txtDestinationNameSuffix_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDestinationNameSuffix.TextChanged, radUseSourceDatabaseNameWithSuffix.CheckedChanged
        Try
            ValidateSourceDatabasesInDestinationServers()
        Catch ex As Exception
            'Do nothing...
        End Try
    End Sub

    ''' <summary>
    ''' Sizes column 1, the name column.
    ''' </summary>
    Private Sub FixColumWidth(ByRef lstObject As ListView)
        Try
            'If there are no items, then change the header width to fill the size
            If lstObject.Items.Count = 0 Then
                ' -2 sizes the column to its header and -1 to its longest item, the ListView
                ' autosize values.
                lstObject.Columns(1).Width = -2
            Else
                lstObject.Columns(1).Width = -1
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub radUseSourceDatabaseName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radUseSourceDatabaseNameWithSuffix.CheckedChanged, radUseSourceDatabaseNameOnly.CheckedChanged
        'Enable/disable the TextBox based on these 2 values...
        txtDestinationNameSuffix.Enabled = radUseSourceDatabaseNameWithSuffix.Checked
    End Sub

    ''' <summary>
    ''' Uses And rather than AndAlso so all three validators run and every tab gets its color
    ''' updated, even when an earlier one fails.
    ''' </summary>
    Private Sub ValidateAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load, txtDestinationNameSuffix.TextChanged, radUseSourceDatabaseNameWithSuffix.CheckedChanged, cmbSourceServer.SelectedValueChanged, radUseSourceDatabaseNameOnly.CheckedChanged, txtDrpRuleName.TextChanged
        Try
            btnFinish.Enabled = ValidateSourceDatabases() And ValidateDestinationServers() And ValidateRuleSettings()
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    ''' <summary>
    ''' False, with the tab marked, when there is no server, no checked database or an empty
    ''' selection; a missing selection throws and lands in the catch with the same result.
    ''' </summary>
    Private Function ValidateSourceDatabases() As Boolean
        Try
            If cmbSourceServer.Items.Count = 0 Or lstSourceDatabase.CheckedItems.Count = 0 Then
                ChangeToolStripColor("tabSourceDatabases")
                Return False
            End If

            If cmbSourceServer.Items.Count = 0 Then
                ChangeToolStripColor("tabSourceDatabases")
                Return False
            End If

            If cmbSourceServer.SelectedItem.ToString = "" Then
                ChangeToolStripColor("tabSourceDatabases")
                Return False
            End If

            'No problems found
            ChangeToolStripColorToDefualt("tabSourceDatabases")
            Return True
        Catch ex As Exception
            ChangeToolStripColor("tabSourceDatabases")
            Return False
        End Try
    End Function

    Private Function ValidateDestinationServers() As Boolean
        Try
            ' Fails when no destination is checked, or when the suffix option is chosen with an
            ' empty suffix box.
            If lstDestinationServer.CheckedItems.Count = 0 Or (radUseSourceDatabaseNameWithSuffix.Checked And txtDestinationNameSuffix.Text = "") Then
                ChangeToolStripColor("tabDestinationServers")
                Return False
            End If

            'No problems found
            ChangeToolStripColorToDefualt("tabDestinationServers")
            Return True
        Catch ex As Exception
            ChangeToolStripColor("tabDestinationServers")
            Return False
        End Try
    End Function

    Private Function ValidateRuleSettings() As Boolean
        Try
            If DrpRuleName = "" Then
                ChangeToolStripColor("tabRuleSettings")
                Return False
            End If

            'No problems found
            ChangeToolStripColorToDefualt("tabRuleSettings")
            Return True
        Catch ex As Exception
            ChangeToolStripColor("tabRuleSettings")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses m_objSchedule directly, relying on the constructor having created it through Schedule;
    ''' on OK the description is refreshed, and the Freq and Active properties then read the edited
    ''' values.
    ''' </summary>
    Private Sub btnDrpRuleSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDrpRuleSchedule.Click
        Try
            If m_objSchedule.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                txtDrpRuleSchedule.Text = m_objSchedule.Schedule.Description
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub radDrpBackupType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radDrpRuleSettingsFull.CheckedChanged, radDrpRuleSettingsLog.CheckedChanged, radDrpRuleSettingsDiff.CheckedChanged
        Try
            'Update backup grid
            dgBackupSettingsPullManualLocation.Columns(c_strGridColumnFolderData).Visible = True
            dgBackupSettingsPullManualLocation.Columns(c_strGridColumnFolderLog).Visible = radDrpRuleSettingsLog.Checked
            dgBackupSettingsPullManualLocation.Columns(c_strGridColumnFolderDiff).Visible = radDrpRuleSettingsDiff.Checked
        Catch ex As Exception
            'Do nothing...
        End Try
    End Sub

    ''' <summary>
    ''' The summary is rebuilt each time its tab is selected, so it reflects the current controls;
    ''' other tabs do nothing.
    ''' </summary>
    Private Sub tabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabControl1.SelectedIndexChanged
        Try
            Select Case tabControl1.SelectedTab.Name
                Case "tabSummary"
                    ' Build the summary html
                    Dim objStringBuilder As New System.Text.StringBuilder
                    objStringBuilder.AppendLine("<html>")
                    objStringBuilder.AppendLine("<meta content=""text/html; charset=utf-8"" http-equiv=""content-type"" />")
                    objStringBuilder.AppendLine("<body style='font-family:Tahoma; font-size: 8pt; cursor: default;'>")
                    objStringBuilder.AppendLine("<table border=0 width='100%' height='100%'>")
                    objStringBuilder.AppendLine("<tr valign='top'>")
                    objStringBuilder.AppendLine("<td>" & GetSummaryHtml() & "</td>")
                    objStringBuilder.AppendLine("</tr>")
                    objStringBuilder.AppendLine("<tr height='50' valign='bottom'>")
                    objStringBuilder.AppendLine("<td><FONT COLOR='#736F6E'>Click the ""Finish"" button to perform the operation with the above settings</font></td>")
                    objStringBuilder.AppendLine("</tr>")
                    objStringBuilder.AppendLine("</table>")
                    objStringBuilder.AppendLine("</body>")
                    objStringBuilder.AppendLine("</html>")
                    HtmlWindow1.Text = objStringBuilder.ToString
            End Select
        Catch ex As Exception
            ' Errors are logged with the class and method names rather than shown.
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the HTML fragment placed in the summary table; each section shows N/A when its value
    ''' is empty.
    ''' </summary>
    Private Function GetSummaryHtml() As String
        Try
            'GET SUMMARY HTML USING THIS DATA
            Dim objStringBuilder As New System.Text.StringBuilder
            Dim strListString As String = ""

            'Rule name
            objStringBuilder.AppendLine("<b>Rule Name: <span style='color: blue;'>")
            If DrpRuleName = "" Then
                objStringBuilder.AppendLine("N/A")
            Else
                objStringBuilder.AppendLine(DrpRuleName)
            End If
            objStringBuilder.Append("</span></b><br><br>")

            'Drp Based on
            objStringBuilder.AppendLine("<b>Based on: <span style='color: blue;'>")
            Select Case DrpBackupType
                Case BelvoNor.Engine.Pro.DrpRule.DrpBackupTypeEnum.DATA
                    objStringBuilder.AppendLine("Full Database Backups")
                Case BelvoNor.Engine.Pro.DrpRule.DrpBackupTypeEnum.LOG
                    objStringBuilder.AppendLine("Transaction Log Backups")
                Case BelvoNor.Engine.Pro.DrpRule.DrpBackupTypeEnum.DIFF
                    objStringBuilder.AppendLine("Differential Database Backups")
            End Select
            objStringBuilder.AppendLine("</span></b><br>")

            'Drp type
            objStringBuilder.AppendLine("<b>DRP Type: <span style='color: blue;'>")
            objStringBuilder.AppendLine(DrpRuleType.ToString())
            objStringBuilder.AppendLine("</span></b> ")
            Select Case DrpRuleType
                Case BelvoNor.Engine.Pro.DrpRule.DrpTypeEnum.PULL
                    objStringBuilder.AppendLine("(DRP job will be created on each of the destination servers)")
                Case BelvoNor.Engine.Pro.DrpRule.DrpTypeEnum.PUSH
                    objStringBuilder.AppendLine("(DRP job will be created on the source server)")
            End Select
            objStringBuilder.AppendLine("<br><br>")

            'Source servers
            objStringBuilder.AppendLine("<b>Source server: <span style='color: blue;'>")
            If DrpSourceServerName = "" Then
                objStringBuilder.AppendLine("N/A")
            Else
                objStringBuilder.AppendLine(DrpSourceServerName)
            End If
            objStringBuilder.AppendLine("</span></b><br>")

            'Source db
            strListString = ""
            ' Joins names with commas, e.g. rows A and B give A, B; order follows the folder table
            ' rows.
            For Each objSourceDatabases As SourceDatabaseFoldersStructure In SourceDatabases.Values
                If strListString <> "" Then strListString &= ", "
                strListString &= objSourceDatabases.DatabaseName
            Next
            objStringBuilder.AppendLine("<b>Source database: <span style='color: blue;'>")
            If strListString = "" Then strListString = "N/A"
            objStringBuilder.AppendLine(strListString)
            objStringBuilder.AppendLine("</span></b><br>")

            'Destination servers
            strListString = ""
            ' Only checked destination servers are listed.
            For Each strDestinationServer In DestinationServers
                If strListString <> "" Then strListString &= ", "
                strListString &= strDestinationServer
            Next
            objStringBuilder.AppendLine("<b>Destination server: <span style='color: blue;'>")
            If strListString = "" Then strListString = "N/A"
            objStringBuilder.AppendLine(strListString)
            objStringBuilder.AppendLine("</span></b><br>")

            Return objStringBuilder.ToString
        Catch ex As Exception
            ' On failure the message is shown inside the summary in place of the settings.
            Return "Error generating summary (" & ex.Message & ")"
        End Try
    End Function

    ''' <summary>
    ''' Opens a folder-only browse dialog and copies the chosen path unless it was cancelled.
    ''' </summary>
    Private Sub btnForceBackupLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForceBackupLocation.Click
        Try
            Dim wndForm As New dlgBrowse
            wndForm.ShowFiles = False
            wndForm.ShowDialog(Me)
            If wndForm.Cancelled = False Then
                Me.txtForceBackupLocation.Text = wndForm.SelectedPath
            End If
            wndForm.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

#Region "Inner Structure"

    ''' <summary>
    ''' Value holder for one database's name and its three backup folders, built by SourceDatabases
    ''' from a folder table row.
    ''' </summary>
    Public Structure SourceDatabaseFoldersStructure
        Public DatabaseName As String
        Public FolderData As String
        Public FolderLog As String
        Public FolderDiff As String

        Public Sub New(ByVal strDatabaseName As String, ByVal strFolderData As String, ByVal strFolderLog As String, ByVal strFolderDiff As String)
            DatabaseName = strDatabaseName
            FolderData = strFolderData
            FolderLog = strFolderLog
            FolderDiff = strFolderDiff
        End Sub
    End Structure

#End Region

#End Region

#Region "Delegates"

    ''' <summary>
    ''' These delegates let the loading thread run the matching methods on the UI thread through
    ''' Me.Invoke; their signatures must match those methods.
    ''' </summary>
    Private Delegate Sub ClearBackupLocationTableDelegate()
    Private Delegate Sub FixColumnWidthDelegate(ByRef lstObject As ListView)
    Private Delegate Sub ValidateAllDelegate(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

End Class
