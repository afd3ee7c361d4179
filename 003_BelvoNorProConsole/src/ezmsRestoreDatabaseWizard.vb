' Runs a tabbed restore wizard whose visible pages, validation and output all depend on the
' restore type given to the constructor. The caller builds the form with a tree selection and a
' type, then calls InitPages to drop the tab pages that type does not use. The Load handler then
' fills the combos, the default locations or the point-in-time ranges for that type. Control
' events feed ValidAll, which reruns every page check and enables Finish only when all of them
' pass. The Settings property copies the current control values into one shared settings object
' each time it is read, and both the summary page and the remote restore batch file are built from
' that object.
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base

''' <summary>
''' Relies on the base wizard dialog for btnNext, btnFinish, tabControl1 and the title. It also uses
''' the base per-tab colouring done by ChangeToolStripColor and ChangeToolStripColorToDefualt, which
''' the validators below call by tab page name.
''' </summary>
Public Class ezmsRestoreDatabaseWizard
    Inherits ezmsWizardDialog

    ''' <summary>
    ''' The one settings object the wizard hands out. Settings overwrites its fields from the
    ''' controls on every read, so anything written straight into it between reads is recomputed
    ''' from the controls the next time it is read.
    ''' </summary>
    Private m_objSettings As New BelvoNor.Engine.Base.DatabaseBASE.RestoreBackupSettings
    ''' <summary>
    ''' Set by the backup list selection handler from the chosen history row. It stays Nothing until
    ''' a row is picked, and Settings copies its set id, position, type and file name only when it
    ''' is not Nothing.
    ''' </summary>
    Private m_objSelectedBackup As BelvoNor.Engine.Base.BackupHistory
    ''' <summary>
    ''' Tree selection passed to the constructor. Its server name drives the default locations, the
    ''' folder browsers, the database lists and the batch file command line.
    ''' </summary>
    Private m_objSelectedItem As TreeSelection
    Private m_selecteditem As TreeSelection

    ''' <summary>
    ''' Source server for restores that read another database's history. The server combo is only
    ''' filled for the new point-in-time and new registered types, so every other type falls back to
    ''' the tree selection's server.
    ''' </summary>
    Public ReadOnly Property RestoreFromServerName() As String
        Get
            If Me.cmbRestoreFromServerName.Items.Count = 0 Then
                Return SelectedItem.ServerName
            End If
            Return Me.cmbRestoreFromServerName.SelectedItem.ToString
        End Get
    End Property

    ''' <summary>
    ''' Source database name. When the new-database-name combo holds no items, the tree selection's
    ''' database is used; otherwise it is the entry picked in the restore-from combo. Index 0 of
    ''' that combo is placeholder text, and cmbDatabaseName_SelectedIndexChanged reads this property
    ''' only when SelectedIndex is above 0.
    ''' </summary>
    Public ReadOnly Property RestoreFromDatabaseName() As String
        Get
            If Me.cmbRestoreNewDatabaseName.Items.Count = 0 Then
                Return SelectedItem.DatabaseName
            End If
            Return Me.cmbRestoreFromDatabaseName.SelectedItem.ToString
        End Get
    End Property

    ' Procedure Name:        New
    ' Arguments:             Restore Type (Corresponding to TreeSelection.TreeSelectionTypeEnum enumeration)
    ' Return Value:          
    ' Procedure Description: Initializes this wizard dialog
    Public Sub New(ByVal objSelectedItem As TreeSelection, ByVal Type As BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum)
        ' The restore type is written into the settings object here and is not changed anywhere
        ' else in this class, so every later Select Case on Settings.Type sees the constructor's
        ' value.
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization  after the InitializeComponent() call.
        Control.CheckForIllegalCrossThreadCalls = False
        ' Under Mono an AutoSize group grows past its docked children and pushes the new
        ' database's details off the page; its designer size already holds them.
        Me.grpServerName.AutoSize = False
        ' This must happen before InitPages or the Load handler run, since both of them branch on
        ' Settings.Type.
        Me.m_objSettings.Type = Type
        m_objSelectedItem = objSelectedItem
    End Sub

    Public ReadOnly Property ExtenranlBackupType() As BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum
        Get
            If Me.radBackupTypeDifferential.Checked = True Then
                Return BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum.I
            ElseIf Me.radBackupTypeLog.Checked = True Then
                Return BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum.L
            Else
                Return BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum.D
            End If
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the shared settings object from the controls on each read and returns that same
    ''' instance. Which restore fields are written depends on the restore type, while the
    ''' backup-before-restore fields at the end are written for every type.
    ''' </summary>
    Public ReadOnly Property Settings() As BelvoNor.Engine.Base.DatabaseBASE.RestoreBackupSettings
        Get
            ' Types not listed here, such as NewDB, skip this block and only get the backup
            ' options set below.
            Select Case Me.m_objSettings.Type
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.NewRegister
                    Me.m_objSettings.NewDatabaseName = Me.cmbRestoreNewDatabaseName.Text
                    Me.m_objSettings.NewDatabaseDataLocation = Me.txtDataLocation.Text
                    Me.m_objSettings.NewDatabaseLogLocation = Me.txtLogLocation.Text
                    ' With no backup row chosen yet, the backup fields keep whatever they held
                    ' before, which on a fresh form means their defaults.
                    If Not Me.m_objSelectedBackup Is Nothing Then
                        Me.m_objSettings.BackupSetId = Me.m_objSelectedBackup.BackupSetId
                        Me.m_objSettings.BackupFilePosition = Me.m_objSelectedBackup.Position
                        Me.m_objSettings.BackupFileType = Me.m_objSelectedBackup.BackupType
                        Me.m_objSettings.BackupFileName = Me.m_objSelectedBackup.File.Name
                        Me.m_objSettings.SelectedBackupHistory = Me.m_objSelectedBackup
                    End If
                    ' New-database types read the keep-open flag from the checkbox on the new
                    ' database page, while restores over an existing database read chkKeepOpen on
                    ' the options page.
                    Me.m_objSettings.KeepOpen = Me.chkNewDbKeepOpen.Checked
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.NewPointOfTime
                    Me.m_objSettings.NewDatabaseName = Me.cmbRestoreNewDatabaseName.Text
                    Me.m_objSettings.NewDatabaseDataLocation = Me.txtDataLocation.Text
                    Me.m_objSettings.NewDatabaseLogLocation = Me.txtLogLocation.Text
                    ' The point-in-time value comes from PointOfTime, which combines the separate
                    ' date and time pickers.
                    Me.m_objSettings.RestorePointInTimeValue = Me.PointOfTime
                    Me.m_objSettings.KeepOpen = Me.chkNewDbKeepOpen.Checked
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.NewExternal
                    Me.m_objSettings.NewDatabaseName = Me.cmbRestoreNewDatabaseName.Text
                    Me.m_objSettings.NewDatabaseDataLocation = Me.txtDataLocation.Text
                    Me.m_objSettings.NewDatabaseLogLocation = Me.txtLogLocation.Text
                    ' The path goes through ExternalBackupFile, which trims it, so surrounding
                    ' spaces typed into the path box never reach the settings.
                    Me.m_objSettings.ExternalBackupFile = Me.ExternalBackupFile
                    Me.m_objSettings.BackupFileType = Me.ExtenranlBackupType
                    Me.m_objSettings.KeepOpen = Me.chkNewDbKeepOpen.Checked
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.External
                    Me.m_objSettings.ExternalBackupFile = Me.ExternalBackupFile
                    Me.m_objSettings.BackupFileType = Me.ExtenranlBackupType
                    Me.m_objSettings.KeepOpen = Me.chkKeepOpen.Checked
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.PointOfTime
                    Me.m_objSettings.RestorePointInTimeValue = Me.PointOfTime
                    Me.m_objSettings.KeepOpen = Me.chkKeepOpen.Checked
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.Registered
                    If Not Me.m_objSelectedBackup Is Nothing Then
                        Me.m_objSettings.BackupSetId = Me.m_objSelectedBackup.BackupSetId
                        Me.m_objSettings.BackupFilePosition = Me.m_objSelectedBackup.Position
                        Me.m_objSettings.BackupFileName = Me.m_objSelectedBackup.File.Name
                        Me.m_objSettings.BackupFileType = Me.m_objSelectedBackup.BackupType
                        Me.m_objSettings.SelectedBackupHistory = Me.m_objSelectedBackup
                    End If
                    Me.m_objSettings.KeepOpen = Me.chkKeepOpen.Checked
            End Select

            ' The backup options are written last and for every type, so they are set whether or
            ' not InitPages removed the options page.
            Me.m_objSettings.PerformBackup = Me.chkBackup.Checked
            ' The manual path is kept only when the manual radio is checked; the default location
            ' radio is represented by an empty location.
            If Me.radBackupLocationManual.Checked = True Then
                Me.m_objSettings.BackupLocation = Me.txtManualLocation.Text
            Else
                Me.m_objSettings.BackupLocation = ""
            End If
            ' Compression counts only when a backup is also requested. For example, compress
            ' checked with backup unchecked gives False.
            Me.m_objSettings.BackupCompress = Me.chkCompress.Checked And Me.chkBackup.Checked
            ' Expiration is the numeric value only when both backup and expiration are checked.
            ' For example, backup on, expiration on and 7 in the box gives 7, while turning either
            ' checkbox off gives 0.
            If Me.chkBackup.Checked = True Then
                If Me.chkExpiration.Checked = True Then
                    Me.m_objSettings.BackupExpirationDays = Convert.ToInt32(Me.numExpiration.Value)
                Else
                    Me.m_objSettings.BackupExpirationDays = 0
                End If
            Else
                Me.m_objSettings.BackupExpirationDays = 0
            End If

            Return Me.m_objSettings
        End Get
    End Property

    ' Procedure Name:        InitPages
    ' Arguments:             
    ' Return Value:          
    ' Procedure Description: Initializes the useer control for the selcted restore type
    Public Sub InitPages()
        ' InitPages is public and is not called from this class, so the caller must call it after
        ' construction. It only removes pages and toggles groups; it does not fill any lists.
        Try
            ' Reading Settings here also syncs the settings object from the controls, which at
            ' this point still hold their designer defaults.
            Select Case Me.Settings.Type
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.External
                    ' TabPages.Remove takes the page out of the tab control, and nothing in this
                    ' class adds it back. The removed page can no longer be reached from the tab
                    ' strip.
                    Me.tabControl1.TabPages.Remove(Me.tabBackUpSelection)
                    Me.tabControl1.TabPages.Remove(Me.TabNewDataBase)
                    Me.tabControl1.TabPages.Remove(Me.tabPointOfTime)
                    ' External restores hide both the server group and the existing database
                    ' group, because the target comes from the tree selection.
                    Me.grpServerName.Visible = False
                    Me.grpExistingDB.Visible = False
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.NewExternal
                    Me.tabControl1.TabPages.Remove(Me.tabPointOfTime)
                    Me.tabControl1.TabPages.Remove(Me.tabBackUpSelection)
                    Me.tabControl1.TabPages.Remove(Me.TabRestoreOptions)
                    Me.grpServerName.Visible = False
                    Me.grpExistingDB.Visible = False
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.NewPointOfTime
                    Me.tabControl1.TabPages.Remove(Me.TabExternal)
                    Me.tabControl1.TabPages.Remove(Me.tabBackUpSelection)
                    Me.tabControl1.TabPages.Remove(Me.TabRestoreOptions)
                    ' Restoring into a new database from another database's history shows both the
                    ' source server picker and the source database picker.
                    Me.grpServerName.Visible = True
                    Me.grpExistingDB.Visible = True
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.NewRegister
                    Me.tabControl1.TabPages.Remove(Me.tabPointOfTime)
                    Me.tabControl1.TabPages.Remove(Me.TabExternal)
                    Me.tabControl1.TabPages.Remove(Me.TabRestoreOptions)
                    Me.grpServerName.Visible = True
                    Me.grpExistingDB.Visible = True
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.PointOfTime
                    Me.tabControl1.TabPages.Remove(Me.tabBackUpSelection)
                    Me.tabControl1.TabPages.Remove(Me.TabNewDataBase)
                    Me.tabControl1.TabPages.Remove(Me.TabExternal)
                    Me.grpServerName.Visible = False
                    Me.grpExistingDB.Visible = True
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.Registered
                    ' Next starts disabled here; the Load handler re-enables it once the backup
                    ' list has been refreshed, and VerifyListSelection keeps it in step with the
                    ' list selection afterwards.
                    Me.btnNext.Enabled = False
                    Me.tabControl1.TabPages.Remove(Me.TabExternal)
                    Me.tabControl1.TabPages.Remove(Me.TabNewDataBase)
                    Me.tabControl1.TabPages.Remove(Me.tabPointOfTime)
                    Me.grpServerName.Visible = False
                    Me.grpExistingDB.Visible = True
                ' NewDB removes no pages, so every tab stays visible for that type.
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.NewDB
            End Select
        Catch Ex As Exception
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private m_bolLoad As Boolean = True
    ' Procedure Name:        ezmsRestoreDatabaseWizard_Load
    ' Arguments:             
    ' Return Value:          
    ' Procedure Description: Load procedure
    Private Sub ezmsRestoreDatabaseWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The title text is the restore type's enum description with " wizard" appended.
            Me.Title = SettingsObject.EnumDescription(Me.Settings.Type) + " wizard"
            Select Case Me.Settings.Type
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.PointOfTime
                    ' A point-in-time restore over an existing database reads its ranges from the
                    ' tree selection's own database.
                    If Not Me.SelectedItem Is Nothing Then
                        Me.PopulateRangeList(Me.SelectedItem.ServerName, Me.SelectedItem.DatabaseName)
                    End If
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.NewPointOfTime
                    If Not Me.SelectedItem Is Nothing Then
                        ' Order matters here. The new-name list and the existing-database list are
                        ' filled before PopulareServerlist, whose selection change refills the
                        ' existing list for the selected server. The ranges are loaded later, when
                        ' a source database is picked.
                        Me.PopulateDatabaseList()
                        Me.PopulateDatabaseListExisting()
                        Me.LoadDefaultLocations()
                        Me.PopulareServerlist()
                    End If
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.Registered
                    Me.m_bolLoad = False
                    Me.btnNext.Enabled = False
                    ' Builds a database tree selection for the backup list control from the tree
                    ' selection's server and the first item selected in the global server tree.
                    ' This type therefore needs the global tree to have a selection; without one
                    ' the exception is logged and the list is not filled.
                    Me.UsrMcDbBackup1.RefreshValues(New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Database, "", Me.SelectedItem.ServerName, GlobalTreeServer.SelectedItems(0).DatabaseName, "", Servers.Item(Me.SelectedItem.ServerName).Databases.Item(GlobalTreeServer.SelectedItems(0).DatabaseName)), GlobalTreeServer.SelectedItems(0).ServerName)
                    ' Next is re-enabled only after RefreshValues returns. If RefreshValues
                    ' throws, the catch leaves Next disabled.
                    Me.btnNext.Enabled = True
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.NewDB
                    Me.PopulateDatabaseList()
                    Me.PopulateDatabaseListExisting()
                    Me.LoadDefaultLocations()
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.NewRegister
                    Me.btnNext.Enabled = False 'Disable next for now as database name is required
                    Me.PopulateDatabaseList()
                    Me.PopulateDatabaseListExisting()
                    Me.LoadDefaultLocations()
                    Me.PopulareServerlist()
                    Me.m_bolLoad = False
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.NewExternal
                    Me.PopulateDatabaseList()
                    Me.PopulateDatabaseListExisting()
                    Me.LoadDefaultLocations()
            End Select
            ' Runs the full validation once, so that Finish and the tab colours reflect the
            ' freshly loaded values before the user touches anything.
            Me.ValidAll(Me, Nothing)
        Catch Ex As Exception
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ' Procedure Name:        SelectedItem
    ' Arguments:             
    ' Return Value:          TreeSelection
    ' Procedure Description: Holds the treeselection object of this dialog
    Private Property SelectedItem() As TreeSelection
        Get
            Return Me.m_objSelectedItem
        End Get
        Set(ByVal Value As TreeSelection)
            Me.m_objSelectedItem = Value
        End Set
    End Property

    ' Procedure Name:        tabControl1_SelectedIndexChanged
    ' Arguments:             sender(Object),e(EventArgs)
    ' Return Value:          
    ' Procedure Description: Called when the tab index has been changed
    Private Sub tabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabControl1.SelectedIndexChanged
        Try
            ' Only the summary page is acted on. The backup selection and options pages are named
            ' explicitly and return at once, and any other page falls through the Select
            ' untouched.
            Select Case Me.tabControl1.SelectedTab.Name
                Case Me.tabBackUpSelection.Name
                    Exit Sub
                Case Me.TabRestoreOptions.Name
                    Exit Sub
                Case Me.TabSummary.Name
                    Dim summaryBuilder As System.Text.StringBuilder
                    ' Get files for point of time restore, and populate the list
                    Select Case Me.Settings.Type
                        ' Point-in-time types need the backup files that must be restored in
                        ' sequence. The list is recomputed each time the summary page is shown, so
                        ' a changed date or time is picked up.
                        Case DatabaseBASE.RestoreWizardTypeEnum.PointOfTime, DatabaseBASE.RestoreWizardTypeEnum.NewPointOfTime
                            ' Settings returns the same object on every read, so the clearing and
                            ' adding done through separate Settings calls all touch one
                            ' collection. Clearing first keeps files from an earlier visit from
                            ' piling up.
                            If Me.Settings.RestorePotFileCol.Count > 0 Then
                                Me.Settings.RestorePotFileCol.Clear()
                            End If
                            ' Asks the source database for the log backup that covers the chosen
                            ' point in time. The loop below then asks for the restore chain that
                            ' ends with that backup's set id.
                            Dim objPotLog As BelvoNor.Engine.Base.BackupHistory = Servers(Me.RestoreFromServerName).Databases.Item(Me.RestoreFromDatabaseName).PointOfTimeLogFile(Me.Settings.RestorePointInTimeValue)
                            Dim strFile As String
                            ' Add main full backup file
                            For Each objHistory As BelvoNor.Engine.Base.BackupHistory In Servers.Item(Me.RestoreFromServerName).Databases.Item(Me.RestoreFromDatabaseName).RestoreFileList(objPotLog.BackupSetId)
                                ' Each file name from the chain is added in the order
                                ' RestoreFileList yields it.
                                strFile = objHistory.File.Name
                                Me.Settings.RestorePotFileCol.Add(objHistory.File.Name)
                            Next
                    End Select

                    Try
                        summaryBuilder = New System.Text.StringBuilder

                        summaryBuilder.AppendLine("<body style='font-family:Tahoma; font-size: 8pt; cursor: default;'>")
                        summaryBuilder.AppendLine("<table border=0 width='100%' height='100%'>")
                        summaryBuilder.AppendLine("<tr>")
                        ' The settings object renders its own summary as HTML, and the rest of the
                        ' page is a fixed layout around it.
                        summaryBuilder.AppendLine("<td>" + Me.Settings.ToStringHTML() + "</td>")
                        summaryBuilder.AppendLine("</tr>")
                        Select Case Me.Settings.Type
                            ' External and registered types get a link whose href must match the
                            ' "GenerateBatchFile" case in HtmlWindow1_LinkClicked, where the batch
                            ' file is written. Point-in-time and NewDB summaries get no link.
                            Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.External, BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.NewExternal
                                summaryBuilder.AppendLine("<tr><td>")
                                summaryBuilder.AppendLine("<hr />")
                                summaryBuilder.AppendLine("<a id='GenerateBatchFile' href='GenerateBatchFile'>Click here to generate remote restore batch file...</a>")
                                summaryBuilder.AppendLine("<br /><font color='#736F6E'>(This batch file will includes all parameters specified, and can be used for executing the restore command from a remote machine)</font>")
                                summaryBuilder.AppendLine("<hr />")
                                summaryBuilder.AppendLine("</td></tr>")
                            ' The registered types carry the extra note because their batch
                            ' command restores only the one selected backup file position.
                            Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.Registered, BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.NewRegister
                                summaryBuilder.AppendLine("<tr><td>")
                                summaryBuilder.AppendLine("<hr />")
                                summaryBuilder.AppendLine("<a id='GenerateBatchFile' href='GenerateBatchFile'>Click here to generate remote restore batch file...</a>")
                                summaryBuilder.AppendLine("<br /><font color='#736F6E'>(This batch file will includes all parameters specified, and can be used for executing the restore command from a remote machine, please notice that the remote restore batch will only apply for the selected backup file and not the entire process)</font>")
                                summaryBuilder.AppendLine("<hr />")
                                summaryBuilder.AppendLine("</td></tr>")
                        End Select


                        summaryBuilder.AppendLine("<tr>")
                        summaryBuilder.AppendLine("<td valign='bottom'><FONT COLOR='#736F6E'>Click the ""Finish"" button to perform the operation with the above settings</font></td>")
                        summaryBuilder.AppendLine("</tr>")
                        summaryBuilder.AppendLine("</table>")
                        summaryBuilder.AppendLine("</body>")
                        ' The HTML window receives the whole page at once. Errors while building
                        ' or assigning it are swallowed without logging.
                        Me.HtmlWindow1.Text = summaryBuilder.ToString
                    Catch innerEx As Exception
                        ' Do not report error.. Usually some kind of screen keyboard/mouse conflict
                    End Try

            End Select
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Any change to the new name or to either location reruns VerifyProceed. ValidAll also handles
    ''' the same three events, so both Next and Finish follow these edits.
    ''' </summary>
    Private Sub cmbNewDatabaseName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRestoreNewDatabaseName.TextChanged, txtLogLocation.TextChanged, txtDataLocation.TextChanged
        VerifyProceed()
    End Sub

    ' Procedure Name:        VerifyProceed()
    ' Arguments:             
    ' Return Value:          
    ' Procedure Description: Verify proceed conditions for new database creation
    Private Sub VerifyProceed()
        Try
            ' A blank name, after trimming, disables the location fields and Next together, so the
            ' locations can only be edited once a name exists.
            If Trim(Me.cmbRestoreNewDatabaseName.Text) = "" Then
                Me.lblDataLocationTitle.Enabled = False
                Me.lblLogLocationTitle.Enabled = False
                Me.btnDataBrowse.Enabled = False
                Me.btnLogBrowse.Enabled = False
                Me.txtLogLocation.Enabled = False
                Me.txtDataLocation.Enabled = False
                Me.btnNext.Enabled = False

            Else
                ' The combo's items are the target server's existing database names, so a name
                ' equal to one of them is rejected. Items.Contains compares with string equality:
                ' "Sales" is rejected when "Sales" is listed, but "Sales2" is not.
                If Me.cmbRestoreNewDatabaseName.Items.Contains(Me.cmbRestoreNewDatabaseName.Text) = True Then
                    Me.lblDataLocationTitle.Enabled = False
                    Me.lblLogLocationTitle.Enabled = False
                    Me.btnDataBrowse.Enabled = False
                    Me.btnLogBrowse.Enabled = False
                    Me.txtLogLocation.Enabled = False
                    Me.txtDataLocation.Enabled = False
                    Me.btnNext.Enabled = False
                Else
                    Me.lblDataLocationTitle.Enabled = True
                    Me.lblLogLocationTitle.Enabled = True
                    Me.btnDataBrowse.Enabled = True
                    Me.btnLogBrowse.Enabled = True
                    Me.txtLogLocation.Enabled = True
                    Me.txtDataLocation.Enabled = True
                    ' With a new, unused name, Next still needs both location boxes to be
                    ' non-blank after trimming.
                    If Trim(Me.txtDataLocation.Text) = "" Or Trim(Me.txtLogLocation.Text) = "" Then
                        Me.btnNext.Enabled = False
                    Else
                        Me.btnNext.Enabled = True
                    End If
                End If
            End If
        Catch Ex As Exception
            ActivityLogger.Exception(Ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ' Procedure Name:        RestoreNewDatabaseType
    ' Arguments:             
    ' Return Value:          
    ' Procedure Description: New database type (overwrite\ new database)
    Public ReadOnly Property RestoreNewDatabaseType() As BelvoNor.Engine.Base.DatabaseBASE.RestoreBackupSettings.RestoreNewDatabaseTypeEnum
        Get
            ' Always reports EXISTING; no wizard control affects this value.
            Return BelvoNor.Engine.Base.DatabaseBASE.RestoreBackupSettings.RestoreNewDatabaseTypeEnum.EXISTING
        End Get
    End Property

    ' Procedure Name:        PopulareServerlist
    ' Arguments:             
    ' Return Value:          
    ' Procedure Description: Populates the server list combobox
    Private Sub PopulareServerlist()
        Try
            Dim objServer As SQLServer
            Me.cmbRestoreFromServerName.Items.Clear()
            ' Lists every server in the Servers collection, not only the tree selection's server.
            For Each objServer In Servers.Servers.Values
                Me.cmbRestoreFromServerName.Items.Add(objServer.Name)
            Next
            ' Selecting a listed name changes the selection and raises SelectedIndexChanged. That
            ' runs cmbRestoreFromServerName_SelectedIndexChanged, which refills the existing
            ' database list for that server.
            Me.cmbRestoreFromServerName.SelectedItem = SelectedItem.ServerName
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' Procedure Name:        PopulateDatabaseList
    ' Arguments:             
    ' Return Value:          
    ' Procedure Description: Populates database list from selected server
    Private Sub PopulateDatabaseList()
        Try
            Dim objDatabase As Database
            Me.cmbRestoreNewDatabaseName.Items.Clear()
            ' Filled from the tree selection's server, which is the restore target. VerifyProceed
            ' and ValidNewDatabaseName can then reject names already in use there.
            For Each objDatabase In Servers.Item(SelectedItem.ServerName).Databases.Values
                Me.cmbRestoreNewDatabaseName.Items.Add(objDatabase.Name)
            Next
            ' Starting from an empty name means VerifyProceed keeps Next disabled until a name is
            ' typed.
            Me.cmbRestoreNewDatabaseName.Text = ""
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' Procedure Name:        PopulateDatabaseListExisting
    ' Arguments:             
    ' Return Value:          
    ' Procedure Description: Populates the existing database list
    Private Sub PopulateDatabaseListExisting(Optional ByVal ServerName As String = "")
        Try
            Dim objDatabase As Database
            ' An empty ServerName means the tree selection's server; the server combo handler
            ' passes its own choice instead.
            If ServerName = "" Then ServerName = Me.SelectedItem.ServerName
            Me.cmbRestoreFromDatabaseName.Items.Clear()
            ' The placeholder sits at index 0, which is why the handlers and ValidcmbDatabaseName
            ' treat SelectedIndex 0 as nothing chosen.
            Me.cmbRestoreFromDatabaseName.Items.Add("-- SELECT EXISTING DATABASE --")
            For Each objDatabase In Servers.Item(ServerName).Databases.Values
                Me.cmbRestoreFromDatabaseName.Items.Add(objDatabase.Name)
            Next
            ' Selecting index 0 raises SelectedIndexChanged, so ValidAll runs.
            ' cmbDatabaseName_SelectedIndexChanged also runs, loads no ranges and, for
            ' NewRegister, turns Next off.
            Me.cmbRestoreFromDatabaseName.SelectedIndex = 0
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' Procedure Name:        LoadDefaultLocations
    ' Arguments:             
    ' Return Value:          
    ' Procedure Description: Loads the default data\log locations into the text box
    Private Sub LoadDefaultLocations()
        Try
            ' The defaults come from the target server's default data and log folders.
            Me.txtDataLocation.Text = Servers.Item(SelectedItem.ServerName).SQLDefaultDataLocation
            Me.txtLogLocation.Text = Servers.Item(SelectedItem.ServerName).SQLDefaultLogLocation
            ' Ensures a trailing backslash: C:\Data becomes C:\Data\, while C:\Data\ is kept as
            ' is. An empty default makes Substring throw; the catch logs it and the remaining
            ' lines are skipped.
            If Me.txtDataLocation.Text.Substring(Me.txtDataLocation.Text.Length - 1, 1) <> "\" Then Me.txtDataLocation.Text += "\"
            If Me.txtLogLocation.Text.Substring(Me.txtLogLocation.Text.Length - 1, 1) <> "\" Then Me.txtLogLocation.Text += "\"
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ' Procedure Name:        btnDataBrowse_Click
    ' Arguments:             sender(Object),e(EventArgs)
    ' Return Value:          
    ' Procedure Description: Called for browsing to new database data storage folder
    Private Sub btnDataBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDataBrowse.Click
        Try
            Dim fldBrowser As New dlgBrowse
            ' Folders only. The dialog is given the tree selection's server and starts from the
            ' current trimmed data path.
            fldBrowser.ShowFiles = False
            fldBrowser.SelectedServerName = SelectedItem.ServerName
            fldBrowser.StartLocation = Trim(Me.txtDataLocation.Text)
            fldBrowser.ShowDialog(Me)
            ' A cancelled dialog leaves the text untouched. An accepted one sets the text, which
            ' triggers VerifyProceed and ValidAll through TextChanged.
            If Not fldBrowser.Cancelled Then Me.txtDataLocation.Text = fldBrowser.SelectedPath
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' Procedure Name:        btnLogBrowse_Click
    ' Arguments:             sender(Object),e(EventArgs)
    ' Return Value:          
    ' Procedure Description: Called for browsing to new database log files storage folder
    Private Sub btnLogBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogBrowse.Click
        Try
            Dim fldBrowser As New dlgBrowse
            fldBrowser.ShowFiles = False
            fldBrowser.SelectedServerName = SelectedItem.ServerName
            ' Same flow as the data browser, but for the log folder; an accepted path reaches
            ' VerifyProceed and ValidAll through TextChanged.
            fldBrowser.StartLocation = Trim(Me.txtLogLocation.Text)
            fldBrowser.ShowDialog(Me)
            If Not fldBrowser.Cancelled Then Me.txtLogLocation.Text = fldBrowser.SelectedPath
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' Procedure Name:        btnBrowseExternal_Click
    ' Arguments:             sender(Object),e(EventArgs)
    ' Return Value:          
    ' Procedure Description: Browse point of time
    Private Sub btnBrowseExternal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseExternal.Click
        Try
            ' Without a tree selection, the thrown message is only written to the log by the catch
            ' below.
            If SelectedItem Is Nothing Then
                Throw New Exception("Could not resolve currently selected SQL Server")
            Else
                Dim fldBrowser As New dlgBrowse
                ' Files are shown here because a backup file, not a folder, is being picked.
                fldBrowser.ShowFiles = True
                fldBrowser.SelectedTreeItem = SelectedItem
                fldBrowser.StartLocation = Me.txtExternal.Text
                fldBrowser.ShowDialog(Me)
                If Not fldBrowser.Cancelled Then
                    ' The content list is cleared so that headers listed for the previous file do
                    ' not appear next to the new path.
                    Me.lstContent.Items.Clear()
                    Me.txtExternal.Text = fldBrowser.SelectedPath
                End If
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' Procedure Name:        btnViewContent_Click
    ' Arguments:             sender(Object),e(EventArgs)
    ' Return Value:          
    ' Procedure Description: View backup content
    Private Sub btnViewContent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewContent.Click
        Dim objItem As System.Windows.Forms.ListViewItem
        Try
            ' Cleared first, so a failed or empty read leaves an empty list rather than the
            ' previous file's headers.
            Me.lstContent.Items.Clear()
            If SelectedItem Is Nothing Then
                Throw New Exception("Could not resolve currently selected SQL Server")
            Else
                If Trim(Me.txtExternal.Text) = "" Then
                    Throw New Exception("Please supply a valid backup file name")
                Else
                    Dim bolCompressed As Boolean = False
                    ' The extension returned by GetFileExtention decides how the file is read. An
                    ' extension containing c, in either case, is treated as compressed, and one
                    ' containing e as encrypted.
                    If GetFileExtention(Trim(Me.txtExternal.Text)).ToLower.Contains("c") = True Then
                        bolCompressed = True
                    End If

                    Dim strEncryptionKey As String = ""
                    If GetFileExtention(Trim(Me.txtExternal.Text)).ToLower.Contains("e") = True Then
                        ' Encrypted files prompt for a password. Aborting the prompt continues
                        ' with an empty key rather than cancelling the read.
                        Dim frmEncPass As New dlgRestoreDecrypt("")
                        frmEncPass.ShowDialog(Me)
                        If frmEncPass.Aborted Then
                            strEncryptionKey = ""
                        Else
                            ' The typed password is passed through the server's EncryptKey, and
                            ' its result is what goes to the verify form.
                            strEncryptionKey = Servers.Item(SelectedItem.ServerName).Extended.EncryptKey(frmEncPass.EncryptionKey)
                        End If
                    End If

                    ' The verify form runs modally with the trimmed path, the compression flag and
                    ' the key. Its header collection is read only after it closes, and a Nothing
                    ' collection leaves the list empty.
                    Dim frmBackupVerify As New frmActionBackupVerify(SelectedItem.ServerName, Trim(Me.txtExternal.Text), bolCompressed, strEncryptionKey)
                    frmBackupVerify.ShowDialog()
                    Dim objIdColl As BelvoNor.Engine.Base.BackupFileHeaderCollection = frmBackupVerify.ServerFileHeaderCollection
                    objItem = Nothing
                    If Not objIdColl Is Nothing Then
                        For Each objId As BelvoNor.Engine.Base.BackupFileHeader In objIdColl
                            Try
                                ' Subitems added to a new ListViewItem land at indexes 1 to 4,
                                ' after the item's own empty text in column 0. That is why the
                                ' column widths below start at index 1.
                                objItem = New System.Windows.Forms.ListViewItem
                                objItem.SubItems.Add(objId.ServerName)
                                objItem.SubItems.Add(objId.DatabaseName)
                                objItem.SubItems.Add(objId.BackupType)
                                objItem.SubItems.Add(objId.BackupFinishDate.ToString)
                                Me.lstContent.Items.Add(objItem)
                            Catch innerEx As Exception
                                ActivityLogger.Exception(innerEx, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
                            End Try

                        Next
                        ' Width -2 sizes a column to its header and -1 to its longest entry, so an
                        ' empty list keeps header-sized columns instead of collapsing them.
                        If Me.lstContent.Items.Count = 0 Then
                            Me.lstContent.Columns(1).Width = -2
                            Me.lstContent.Columns(2).Width = -2
                            Me.lstContent.Columns(3).Width = -2
                            Me.lstContent.Columns(4).Width = -2
                        Else
                            Me.lstContent.Columns(1).Width = -1
                            Me.lstContent.Columns(2).Width = -1
                            Me.lstContent.Columns(3).Width = -1
                            Me.lstContent.Columns(4).Width = -1
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' Procedure Name:        btnVerifyBackup_Click
    ' Arguments:             sender(Object),e(EventArgs)
    ' Return Value:          
    ' Procedure Description: Verify a single backup file
    Private Sub btnVerifyBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerifyBackup.Click
        Try
            If SelectedItem Is Nothing Then
                Throw New Exception("Could not resolve currently selected SQL Server")
            Else
                If Trim(Me.txtExternal.Text) = "" Then
                    Throw New Exception("Please supply a valid backup file name")
                Else
                    ' Determite if the backup file is compressed via file extension
                    Dim bolCompressed As Boolean = False
                    ' Uses the same extension rule as btnViewContent_Click: c means compressed and
                    ' e means encrypted.
                    If GetFileExtention(Trim(Me.txtExternal.Text)).ToLower.Contains("c") = True Then
                        bolCompressed = True
                    End If

                    Dim strEncryptionKey As String = ""
                    If GetFileExtention(Trim(Me.txtExternal.Text)).ToLower.Contains("e") = True Then
                        Dim frmEncPass As New dlgRestoreDecrypt("")
                        frmEncPass.ShowDialog(Me)
                        If frmEncPass.Aborted Then
                            strEncryptionKey = ""
                        Else
                            strEncryptionKey = Servers.Item(SelectedItem.ServerName).Extended.EncryptKey(frmEncPass.EncryptionKey)
                        End If
                    End If

                    ' MsgBox returns a MsgBoxResult whose Yes value equals DialogResult.Yes, so
                    ' the comparison below matches a Yes answer.
                    Dim result As DialogResult = MsgBox("Verifying backup file may be a long action depending on the size of your backup file" + vbCrLf + "Are you sure you wish to verify the supplied backup file?", MsgBoxStyle.YesNo)
                    If result = DialogResult.Yes Then
                        Try
                            ' Any exception from the server's verification is treated as an
                            ' invalid backup and shown to the user with its message, rather than
                            ' going to the log.
                            Servers.Item(SelectedItem.ServerName).VerifyBackupFile(Trim(Me.txtExternal.Text), bolCompressed, strEncryptionKey, 1)
                            MsgBox("The backup set is valid", MsgBoxStyle.Information)
                        Catch Ex As Exception
                            MsgBox("The backup set is invalid and cannot be used for restore!" + vbCrLf + "(" + Ex.Message + ")", MsgBoxStyle.Exclamation)
                        End Try
                    End If

                End If
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' Procedure Name:        txtExternal_TextChanged
    ' Arguments:             sender(Object),e(EventArgs)
    ' Return Value:          
    ' Procedure Description: Changes sinking states for buttons related to external restore
    Private Sub txtExternal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExternal.TextChanged
        Try
            ' The verify, view and content controls need a path, so they are disabled while the
            ' trimmed path is blank. ValidAll also handles this event.
            If Trim(Me.txtExternal.Text) = "" Then
                Me.btnVerifyBackup.Enabled = False
                Me.btnViewContent.Enabled = False
                Me.lblContentTitle.Enabled = False
                Me.lstContent.Enabled = False
                Me.lstContent.Enabled = False
            Else
                Me.btnVerifyBackup.Enabled = True
                Me.btnViewContent.Enabled = True
                Me.lblContentTitle.Enabled = True
                Me.lstContent.Enabled = True
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Protected ReadOnly Property ExternalBackupFile() As String
        Get
            ' Trimmed so that the settings and the batch command get the same path the verify and
            ' view buttons use.
            Return Trim(Me.txtExternal.Text)
        End Get
    End Property

    ' Procedure Name:        PopulateRangeList
    ' Arguments:             
    ' Return Value:          
    ' Procedure Description: Populates the available point of time restore list
    Private Sub PopulateRangeList(ByVal strServerName As String, ByVal strDatabaseName As String)
        Try
            Me.lstRestorePot.Items.Clear()
            Dim objPOT As ListViewItem
            Dim arrList As New ArrayList
            ' Nothing is listed without a tree selection, even when server and database names are
            ' passed in.
            If Not Me.SelectedItem Is Nothing Then
                ' Each row of the database's point-in-time availability table becomes one list
                ' item, with its start at subitem 1 and its finish at subitem 2.
                ' ValidateRestorePot and ValidPOTValues read those two indexes as the range
                ' bounds.
                For Each objDataRow As DataRow In Servers.Item(strServerName).Databases.Item(strDatabaseName).PointOfTimeAvailability.Rows
                    Try
                        objPOT = New ListViewItem
                        ' Null cells become empty text through IgnoreNullString.
                        objPOT.SubItems.Add(IgnoreNullString(objDataRow.Item("time_start"), "", True))
                        objPOT.SubItems.Add(IgnoreNullString(objDataRow.Item("time_finish"), "", True))
                        Me.lstRestorePot.Items.Add(objPOT)
                        ' The start is also kept as a date for the calendar. An empty or
                        ' unparsable start makes CDate throw; the catch logs that row, which by
                        ' then has already been added to the list.
                        arrList.Add(CDate(IgnoreNullString(objDataRow.Item("time_start"), "", True)))
                    Catch innerEx As Exception
                        ActivityLogger.Exception(innerEx, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
                        ' Do not report - use can save new back-up history on same date to create new point of time
                    End Try
                Next

                ' An empty list keeps header-width columns. Otherwise the first range is selected,
                ' which through lstRestorePot_SelectedIndexChanged moves the date and time pickers
                ' to its start.
                If Me.lstRestorePot.Items.Count = 0 Then
                    Me.lstRestorePot.Columns(1).Width = -2
                    Me.lstRestorePot.Columns(2).Width = -2
                Else
                    Me.lstRestorePot.Items(0).Selected = True
                    Me.lstRestorePot.Columns(1).Width = -1
                    Me.lstRestorePot.Columns(2).Width = -1
                End If

                If arrList.Count > 0 Then
                    ' The start dates are copied into a DateTime array that becomes the calendar's
                    ' bolded dates, so days with a restorable range stand out.
                    Dim arrDate(arrList.Count) As DateTime
                    Dim i As Integer = 0
                    For i = 0 To arrList.Count - 1
                        arrDate.SetValue(arrList.Item(i), i)
                    Next
                    Me.calRestore.BoldedDates = arrDate
                End If


            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    Protected ReadOnly Property PointOfTime() As DateTime
        Get
            ' Takes the date part of the date picker and the time part of the time picker, joins
            ' them as text and parses the result with CDate, so both conversions follow the
            ' current culture. For example, a date picker on day D and a time picker at 14:05:30
            ' give day D at 14:05:30.
            Return CDate(Me.dtmRestoreDate.Value.ToShortDateString + " " + Me.dtmRestoreTime.Value.ToLongTimeString)
        End Get
    End Property

    ' Procedure Name:        lstRestorePot_SelectedIndexChanged
    ' Arguments:             sender(Object),e(EventArgs)
    ' Return Value:          
    ' Procedure Description: Updates the date\time value
    Private Sub lstRestorePot_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstRestorePot.SelectedIndexChanged
        Try
            ' Acts only when exactly one row is selected, so clearing the selection elsewhere
            ' leaves the pickers alone.
            If Me.lstRestorePot.SelectedItems.Count <> 1 Then
                Exit Sub
            End If
            ' Both pickers take the range's start, so picking a range puts the restore point at
            ' its earliest moment. The date change then runs dtmRestoreDate_ValueChanged.
            Me.dtmRestoreDate.Value = CDate(Me.lstRestorePot.SelectedItems.Item(0).SubItems.Item(1).Text)
            Me.dtmRestoreTime.Value = CDate(Me.lstRestorePot.SelectedItems.Item(0).SubItems.Item(1).Text)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' Procedure Name:        dtmRestoreDate_ValueChanged
    ' Arguments:             sender(Object),e(EventArgs)
    ' Return Value:          
    ' Procedure Description: Valuse changed make sure the selected date is valid for pot
    Private Sub dtmRestoreDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtmRestoreDate.ValueChanged
        Try
            ' Validation runs before the calendar and the list are synced, using the new date with
            ' the existing time.
            Me.ValidateRestorePot()
            ' Setting the calendar selection raises DateChanged. calRestore_DateChanged ignores it
            ' because no mouse button is down, which stops the two handlers from feeding each
            ' other.
            Me.calRestore.SelectionStart = Me.dtmRestoreDate.Value
            Me.calRestore.SelectionEnd = Me.dtmRestoreDate.Value
            ' The list selection is redone to show the first range that starts on the chosen day.
            ' Selecting that row raises lstRestorePot_SelectedIndexChanged, which moves the time
            ' picker to that range's start.
            Me.lstRestorePot.SelectedItems.Clear()
            Dim objItem As ListViewItem
            For Each objItem In Me.lstRestorePot.Items
                ' Matching is by short date text, so the first range starting on the same calendar
                ' day is chosen, even if the chosen time lies in a later range that day.
                If CDate(objItem.SubItems(1).Text).ToShortDateString = Me.dtmRestoreDate.Value.ToShortDateString Then
                    objItem.Selected = True
                    objItem.EnsureVisible()
                    Exit For
                End If
            Next
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub ValidateRestorePot()
        Try
            ' With no ranges at all, nothing can be restored, so Next is disabled and the error
            ' label is shown whatever the pickers hold.
            If Me.lstRestorePot.Items.Count = 0 Then
                Me.btnNext.Enabled = False
                Me.lblError.Visible = True
            Else
                ' Check if selected date is valid and enable and disable btnNext accordingly
                Dim bolvalid As Boolean = False
                Dim objItem As ListViewItem
                For Each objItem In Me.lstRestorePot.Items
                    ' A point is valid when it lies inside any listed range, bounds included. For
                    ' example, with ranges 08:00 to 12:00 and 13:00 to 18:00 on one day, 12:00
                    ' passes, while 12:30 fails and leaves Next off with the error label shown.
                    If CDate(Me.dtmRestoreDate.Value.ToShortDateString + " " + Me.dtmRestoreTime.Value.ToLongTimeString) >= CDate(objItem.SubItems.Item(1).Text) And CDate(Me.dtmRestoreDate.Value.ToShortDateString + " " + Me.dtmRestoreTime.Value.ToLongTimeString) <= CDate(objItem.SubItems.Item(2).Text) Then
                        bolvalid = True
                        Exit For
                    End If
                Next
                ' This method sets only Next and the error label. Finish follows ValidPOTValues,
                ' which repeats the same range test.
                Me.btnNext.Enabled = bolvalid
                Me.lblError.Visible = Not bolvalid
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' Procedure Name:        calRestore_DateChanged
    ' Arguments:             sender(Object),e(DateRangeEventArgs)
    ' Return Value:          
    ' Procedure Description: Handles the date change and valdates results
    Private Sub calRestore_DateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles calRestore.DateChanged
        Try
            ' Programmatic selection changes, such as the one made by dtmRestoreDate_ValueChanged,
            ' arrive with no mouse button pressed. They are skipped here so the two handlers do
            ' not loop.
            If System.Windows.Forms.Control.MouseButtons = Windows.Forms.MouseButtons.None Then
                ' Values changed not by user
                Exit Sub
            End If
            ' Both pickers start at the clicked day. The time picker is then moved to the start of
            ' that day's first range, if there is one, so a click on a bolded day lands on a
            ' restorable moment.
            Me.dtmRestoreDate.Value = e.Start
            Me.dtmRestoreTime.Value = e.Start

            Me.lstRestorePot.SelectedItems.Clear()
            Dim objItem As ListViewItem

            For Each objItem In Me.lstRestorePot.Items
                If CDate(objItem.SubItems(1).Text).ToShortDateString = e.Start.ToShortDateString Then
                    Me.dtmRestoreTime.Value = CDate(objItem.SubItems(1).Text)
                    objItem.Selected = True
                    objItem.EnsureVisible()
                    Exit For
                End If
            Next
            ' Validation runs last, so it sees the final date and time after the list lookup.
            Me.ValidateRestorePot()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub dtmRestoreTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtmRestoreTime.ValueChanged
        ' Every time change is rechecked against the ranges; ValidAll also handles this event for
        ' Finish.
        Me.ValidateRestorePot()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            ' Display a directory browsing dialog accordingly
            Dim dlgFolder As New dlgBrowse
            dlgFolder.ShowFiles = False
            ' The manual backup folder browser starts from the global tree's first selected item
            ' when there is one. Unlike the location browsers, it does not use this wizard's own
            ' tree selection.
            If GlobalTreeServer.SelectedItems.Count > 0 Then
                dlgFolder.SelectedTreeItem = GlobalTreeServer.SelectedItems(0)
            End If
            dlgFolder.ShowDialog(Me)
            If Not dlgFolder.Cancelled Then
                Me.txtManualLocation.Text = dlgFolder.SelectedPath
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' Procedure Name:        cmbDatabaseName_SelectedIndexChanged
    ' Arguments:             sender(Object),e(EventArgs)
    ' Return Value:          
    ' Procedure Description: Handles changes in selected item and populate relavent controls
    Private Sub cmbDatabaseName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRestoreFromDatabaseName.SelectedIndexChanged
        Try
            ' Reading Settings here also re-syncs the settings object. Only the two types with a
            ' source database picker react, and index 0 is the placeholder.
            Select Case Me.Settings.Type
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.NewPointOfTime
                    If Me.cmbRestoreFromDatabaseName.SelectedIndex > 0 Then
                        Me.PopulateRangeList(Me.RestoreFromServerName, Me.RestoreFromDatabaseName)
                        ' This runs after the range list has been loaded and validated, so it
                        ' overrides whatever ValidateRestorePot decided about Next. The range
                        ' checks in ValidAll still govern Finish.
                        Me.btnNext.Enabled = True
                    End If
                Case BelvoNor.Engine.Base.DatabaseBASE.RestoreWizardTypeEnum.NewRegister
                    If Me.cmbRestoreFromDatabaseName.SelectedIndex > 0 Then
                        ' Points the backup list control at the chosen source database. The second
                        ' argument is the global tree's first selected server, so this type also
                        ' needs a selection in the global tree.
                        Me.UsrMcDbBackup1.RefreshValues(New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Database, "", Me.RestoreFromServerName, Me.RestoreFromDatabaseName, "", Servers.Item(Me.RestoreFromServerName).Databases.Item(Me.RestoreFromDatabaseName)), GlobalTreeServer.SelectedItems(0).ServerName)
                        Me.btnNext.Enabled = True
                    Else
                        Me.btnNext.Enabled = False
                    End If
            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub chkBackup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBackup.CheckedChanged
        Try
            ' Enabled or disable the backup group according to the check state
            If Me.chkBackup.Checked = True Then
                ' The whole backup group follows the checkbox. Settings separately ignores
                ' compress and expiration when backup is off.
                Me.GrpBackup.Enabled = True
            Else
                Me.GrpBackup.Enabled = False
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    
    ' Procedure Name:        ValidAll
    ' Arguments:             sender(Object),e(EventArgs)
    ' Return Value:          
    ' Procedure Description: Valdiates everything on this dialog
    Private Sub ValidAll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRestoreFromDatabaseName.SelectedIndexChanged, cmbRestoreNewDatabaseName.TextChanged, cmbRestoreNewDatabaseName.SelectedIndexChanged, txtDataLocation.TextChanged, txtLogLocation.TextChanged, txtExternal.TextChanged, radBackupLocationManual.CheckedChanged, txtManualLocation.TextChanged, chkBackup.CheckedChanged, dtmRestoreTime.ValueChanged, lstRestorePot.SelectedIndexChanged, UsrMcDbBackup1.ListSelectedIndexChange
        Try
            ' All page tabs are reset to the default colour first, and each failing check below
            ' marks its own tab again. After each run, the colours therefore show only the
            ' failures found in that run.
            MyBase.ChangeToolStripColorToDefualt("TabNewDataBase")
            MyBase.ChangeToolStripColorToDefualt("tabBackUpSelection")
            MyBase.ChangeToolStripColorToDefualt("tabPointOfTime")
            MyBase.ChangeToolStripColorToDefualt("TabExternal")
            MyBase.ChangeToolStripColorToDefualt("TabRestoreOptions")
            ' Finish is turned off before checking, so an exception inside the checks leaves it
            ' off.
            Me.btnFinish.Enabled = False
            ' Layout is suspended while the tab colours change and resumed afterwards, so the
            ' changes are laid out once.
            Me.SuspendLayout()
            ' VB's And evaluates every operand, so all eight checks run even after one fails, and
            ' each failing check marks its tab. Replacing it with AndAlso would stop the later
            ' tabs from being marked.
            If Me.ValidNewDatabaseName = True And Me.ValidDBandLogLocation = True And Me.ValidcmbDatabaseName() = True And Me.VerifylstBackupList = True And Me.ValidPOT = True And Me.ValidPOTValues = True And Me.ValidExternal() = True And Me.VaildPreformBackup() = True Then
                Me.btnFinish.Enabled = True
            Else
                Me.btnFinish.Enabled = False
            End If
            Me.ResumeLayout()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' Procedure Name:        ValidNewDatabaseName
    ' Arguments:             
    ' Return Value:          
    ' Procedure Description: Checks new database name validation
    Private Function ValidNewDatabaseName() As Boolean
        Try
            ' Existing-database types never need a new name. Every other type, including NewDB,
            ' needs a name that is neither blank nor already on the target server.
            Select Case Me.Settings.Type
                Case DatabaseBASE.RestoreWizardTypeEnum.Registered
                    Return True
                Case DatabaseBASE.RestoreWizardTypeEnum.PointOfTime
                    Return True
                Case DatabaseBASE.RestoreWizardTypeEnum.External
                    Return True
                Case Else
                    ' For example, with Sales listed, a typed Sales or a name made only of spaces
                    ' fails and marks the new database tab, while Sales_Copy passes.
                    If Me.cmbRestoreNewDatabaseName.Items.Contains(Me.cmbRestoreNewDatabaseName.Text) = True Or Trim(Me.cmbRestoreNewDatabaseName.Text) = "" Then
                        MyBase.ChangeToolStripColor("TabNewDataBase")
                        Return False
                    Else
                        Return True
                    End If
            End Select
        Catch ex As Exception
            ' After an exception the function reaches End Function and returns False, the Boolean
            ' default. The same holds for the other check functions below.
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Function

    ' Procedure Name:        ValidDBandLogLocation
    ' Arguments:             
    ' Return Value:          
    ' Procedure Description: Validates if locaiton is set
    Private Function ValidDBandLogLocation() As Boolean
        Try
            Select Case Me.Settings.Type
                Case DatabaseBASE.RestoreWizardTypeEnum.Registered
                    Return True
                Case DatabaseBASE.RestoreWizardTypeEnum.PointOfTime
                    Return True
                Case DatabaseBASE.RestoreWizardTypeEnum.External
                    Return True
                Case Else
                    ' Compared without trimming, so a location made only of spaces passes here,
                    ' even though VerifyProceed keeps Next disabled for it.
                    If Me.txtDataLocation.Text = "" Or Me.txtLogLocation.Text = "" Then
                        MyBase.ChangeToolStripColor("TabNewDataBase")
                        Return False
                    Else
                        Return True
                    End If
            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Function

    ' Procedure Name:        ValidcmbDatabaseName
    ' Arguments:             
    ' Return Value:          Boolean
    ' Procedure Description: Validate selected index changed
    Private Function ValidcmbDatabaseName() As Boolean
        Try
            Select Case Me.Settings.Type
                Case DatabaseBASE.RestoreWizardTypeEnum.NewExternal
                    Return True
                Case Else
                    ' Index 0 is the placeholder in the source combo and the first existing name
                    ' in the new-name combo. A combo that was never filled has SelectedIndex -1
                    ' and passes, which is how the existing-database types get through this check.
                    If Me.cmbRestoreFromDatabaseName.SelectedIndex = 0 Or Me.cmbRestoreNewDatabaseName.SelectedIndex = 0 Then
                        MyBase.ChangeToolStripColor("TabNewDataBase")
                        Return False
                    Else
                        Return True
                    End If
            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Function

    ' Procedure Name:        VerifylstBackupList
    ' Arguments:             
    ' Return Value:          Boolean
    ' Procedure Description: Verify the selected back-up list have something selected
    Private Function VerifylstBackupList() As Boolean
        Try
            Select Case Me.Settings.Type
                Case DatabaseBASE.RestoreWizardTypeEnum.External
                    Return True
                Case DatabaseBASE.RestoreWizardTypeEnum.NewExternal
                    Return True
                Case DatabaseBASE.RestoreWizardTypeEnum.PointOfTime
                    Return True
                Case DatabaseBASE.RestoreWizardTypeEnum.NewPointOfTime
                    Return True
                Case Else
                    ' If the backup control is missing, the function falls through to End Function
                    ' and returns False. Otherwise at least one selected history row is needed.
                    If Not Me.UsrMcDbBackup1 Is Nothing Then
                        If Me.UsrMcDbBackup1.lstSelectedItem.SelectedItems.Count = 0 Then
                            MyBase.ChangeToolStripColor("tabBackUpSelection")
                            Return False
                        Else
                            Return True
                        End If
                    End If
            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Function

    ' Procedure Name:        ValidPOT
    ' Arguments:             
    ' Return Value:          Boolean
    ' Procedure Description: Check the point in time restore is valid
    Private Function ValidPOT() As Boolean
        Try
            Select Case Me.Settings.Type
                Case DatabaseBASE.RestoreWizardTypeEnum.External
                    Return True
                Case DatabaseBASE.RestoreWizardTypeEnum.NewExternal
                    Return True
                Case DatabaseBASE.RestoreWizardTypeEnum.Registered
                    Return True
                Case DatabaseBASE.RestoreWizardTypeEnum.NewRegister
                    Return True
                Case Else
                    ' Only requires that ranges exist; whether the chosen point lies inside one is
                    ' checked by ValidPOTValues.
                    If Me.lstRestorePot.Items.Count = 0 Then
                        MyBase.ChangeToolStripColor("tabPointOfTime")
                        Return False
                    Else
                        Return True
                    End If
            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Function

    ' Procedure Name:        ValidPOTValues
    ' Arguments:             
    ' Return Value:          Boolean
    ' Procedure Description: True if pot value is found false else
    Private Function ValidPOTValues() As Boolean
        Try
            Select Case Me.Settings.Type
                Case DatabaseBASE.RestoreWizardTypeEnum.External
                    Return True
                Case DatabaseBASE.RestoreWizardTypeEnum.NewExternal
                    Return True
                Case DatabaseBASE.RestoreWizardTypeEnum.Registered
                    Return True
                Case DatabaseBASE.RestoreWizardTypeEnum.NewRegister
                    Return True
                Case Else
                    Dim bolvalid As Boolean = False
                    Dim objItem As ListViewItem
                    For Each objItem In Me.lstRestorePot.Items
                        ' Same inclusive range test as ValidateRestorePot, but it only returns the
                        ' result; it does not touch Next or the error label and marks no tab. An
                        ' empty list gives False.
                        If CDate(Me.dtmRestoreDate.Value.ToShortDateString + " " + Me.dtmRestoreTime.Value.ToLongTimeString) >= CDate(objItem.SubItems.Item(1).Text) And CDate(Me.dtmRestoreDate.Value.ToShortDateString + " " + Me.dtmRestoreTime.Value.ToLongTimeString) <= CDate(objItem.SubItems.Item(2).Text) Then
                            bolvalid = True
                            Exit For
                        End If
                    Next
                    Return bolvalid
            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Function

    ' Procedure Name:        ValidExternal
    ' Arguments:             
    ' Return Value:          Boolean
    ' Procedure Description: Validate external restore type
    Private Function ValidExternal() As Boolean
        Try
            Select Case Me.Settings.Type
                Case DatabaseBASE.RestoreWizardTypeEnum.Registered
                    Return True
                Case DatabaseBASE.RestoreWizardTypeEnum.PointOfTime
                    Return True
                Case DatabaseBASE.RestoreWizardTypeEnum.NewRegister
                    Return True
                Case DatabaseBASE.RestoreWizardTypeEnum.NewPointOfTime
                    Return True
                Case Else
                    ' External and NewExternal need a backup path, and so does NewDB, through Case
                    ' Else. The text is checked without trimming.
                    If Me.txtExternal.Text = "" Then
                        MyBase.ChangeToolStripColor("TabExternal")
                        Return False
                    Else
                        Return True
                    End If
            End Select

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Function

    ' Procedure Name:        VaildPreformBackup
    ' Arguments:             
    ' Return Value:          Boolean
    ' Procedure Description: validates perform backup
    Private Function VaildPreformBackup() As Boolean
        Try
            ' Fails only when a backup is requested to a manual location that is empty. For
            ' example, backup on, manual on and a blank path marks the options tab, while backup
            ' off passes whatever the path holds.
            If Me.chkBackup.Checked = True And Me.radBackupLocationManual.Checked = True And Me.txtManualLocation.Text = "" Then
                MyBase.ChangeToolStripColor("TabRestoreOptions")
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Function

    ' Procedure Name:        radBackupLocation_CheckedChanged
    ' Arguments:             sender(Object),e(EventArgs)
    ' Return Value:          
    ' Procedure Description: Enable\diable browse button + manual location text
    Private Sub radBackupLocation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBackupLocationManual.CheckedChanged, radBackupLocationDefault.CheckedChanged
        Try
            ' Handles both radios, since checking one unchecks the other and either event should
            ' update the manual controls.
            If Me.radBackupLocationManual.Checked = True Then
                Me.btnBrowse.Enabled = True
                Me.txtManualLocation.Enabled = True
            Else
                Me.btnBrowse.Enabled = False
                Me.txtManualLocation.Enabled = False
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' Procedure Name:        chkExpiration_CheckedChanged
    ' Arguments:             sender(Object),e(EventArtgs)
    ' Return Value:          
    ' Procedure Description: Changes expiration days
    Private Sub chkExpiration_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExpiration.CheckedChanged, numExpiration.ValueChanged
        Try
            ' Writes through Settings, which first re-syncs the object from the controls using the
            ' same rule, so this assignment repeats the value Settings has already set.
            If Me.chkBackup.Checked = True And Me.chkExpiration.Checked = True Then
                Me.Settings.BackupExpirationDays = Convert.ToInt32(Me.numExpiration.Value)
            Else
                Me.Settings.BackupExpirationDays = 0
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' Procedure Name:        chkCompress_CheckedChanged
    ' Arguments:             sender(Object),e(EventArgs)
    ' Return Value:          
    ' Procedure Description: Changes the compress status
    Private Sub chkCompress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCompress.CheckedChanged
        Try
            ' As with expiration, the value written here matches what Settings computes from
            ' chkCompress and chkBackup.
            If Me.chkBackup.Checked = True And Me.chkCompress.Checked = True Then
                Me.Settings.BackupCompress = True
            Else
                Me.Settings.BackupCompress = False
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' Procedure Name:        cmbRestoreFromServerName_SelectedIndexChanged
    ' Arguments:             sender(Object),e(EventArgs)
    ' Return Value:          
    ' Procedure Description: Populates database list for given server only
    Private Sub cmbRestoreFromServerName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRestoreFromServerName.SelectedIndexChanged
        Try
            ' Acts only once the server combo has items, which happens only for the types that
            ' call PopulareServerlist.
            If Me.cmbRestoreFromServerName.Items.Count > 0 Then
                ' The existing database list is refilled from the chosen server and reset to the
                ' placeholder, so a database picked for the previous server is dropped.
                Me.PopulateDatabaseListExisting(Me.RestoreFromServerName)
                If Not GlobalTreeServer.SelectedItems Is Nothing Then
                    If GlobalTreeServer.SelectedItems.Count = 1 Then
                        Try
                            ' The note's wording depends on the service logon of the global tree's
                            ' selected server. Localsystem, in any case, gives the red error text;
                            ' anything else, or a failure reading the logon, gives the grey
                            ' warning.
                            If Servers.Item(GlobalTreeServer.SelectedItems(0).ServerName).Service.Security.ToLower = "localsystem" Then
                                Me.lblNote.Text = c_strNoteSecurityErr
                                Me.lblNote.ForeColor = Color.Red
                            Else
                                Me.lblNote.Text = c_strNoteSecurityWarn
                                Me.lblNote.ForeColor = Color.Gray
                            End If
                        Catch ex As Exception
                            Me.lblNote.Text = c_strNoteSecurityWarn
                            Me.lblNote.ForeColor = Color.Gray
                        End Try

                        ' The note is shown only when the global tree's selected server differs
                        ' from this wizard's tree selection server. With no global selection, or
                        ' several, it stays hidden.
                        If GlobalTreeServer.SelectedItems(0).ServerName = Me.SelectedItem.ServerName Then
                            Me.lblNote.Visible = False
                        Else
                            Me.lblNote.Visible = True
                        End If
                    Else
                        Me.lblNote.Visible = False
                    End If
                Else
                    Me.lblNote.Visible = False
                End If
            Else
                Me.lblNote.Visible = False
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Texts for lblNote: the first is the grey warning, and the second is the red error used for a
    ''' localsystem service logon.
    ''' </summary>
    Private Const c_strNoteSecurityWarn As String = "Please note: When restoring databases between servers it is required that the logon of the destination SQL Server service will be set with proper network credentials allowing access to the backup files."
    Private Const c_strNoteSecurityErr As String = "Please note: Restoring databases between servers requires that the logon of the destination SQL Server service will be set with proper network credentials, the destination SQL Server security is set to 'LocalSystem', restore from a different server will most likely FAIL."

    ' Procedure Name:        VerifyListSelection
    ' Arguments:             
    ' Return Value:          
    ' Procedure Description: Verifies the selectio of the usercontrol for the history list view
    Private Sub VerifyListSelection()
        Try
            ' Any selected history row enables Next. An exception here disables Next without
            ' logging.
            If Me.UsrMcDbBackup1.lstSelectedItem.SelectedItems.Count > 0 Then
                Me.btnNext.Enabled = True
            Else
                Me.btnNext.Enabled = False
            End If
        Catch ex As Exception
            ' No error reporting here
            Me.btnNext.Enabled = False
        End Try
    End Sub

    ' Procedure Name:        m_usrBackup_ListSelectedIndexChange
    ' Arguments:             sender(Object),e(EventArgs)
    ' Return Value:          
    ' Procedure Description: Verifies a some kind of action when an item was selected
    Private Sub m_usrBackup_ListSelectedIndexChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles UsrMcDbBackup1.ListSelectedIndexChange
        Try
            ' Next is updated first, so it reflects the selection even if building the backup
            ' record below fails.
            VerifyListSelection()
            If Me.UsrMcDbBackup1.lstSelectedItem.SelectedItems.Count = 1 Then
                Dim strBackupype As String = ""
                ' Only single selections become a backup record. Subitem 3 holds the type text,
                ' which is mapped to a one-letter code; an unknown text leaves the code empty.
                Select Case Me.UsrMcDbBackup1.lstSelectedItem.SelectedItems.Item(0).SubItems.Item(3).Text
                    Case "DATA"
                        strBackupype = "D"
                    Case "LOG"
                        strBackupype = "L"
                    Case "DIFFERENTIAL"
                        strBackupype = "I"
                    Case "FILE/FILEGROUP"
                        strBackupype = "F"
                End Select
                ' The history record is rebuilt from fixed subitem columns 4, 9, 8, 2, 7 and 6 of
                ' the backup list control and tied to the source server and database; Settings
                ' later copies its set id, position, type and file name. A CInt or CDate failure
                ' is logged and leaves the previous record in place.
                Me.m_objSelectedBackup = New BelvoNor.Engine.Base.BackupHistory(Servers.Item(Me.RestoreFromServerName), Me.RestoreFromDatabaseName, Me.UsrMcDbBackup1.lstSelectedItem.SelectedItems.Item(0).SubItems.Item(4).Text, CInt(Me.UsrMcDbBackup1.lstSelectedItem.SelectedItems.Item(0).SubItems.Item(9).Text), CInt(Me.UsrMcDbBackup1.lstSelectedItem.SelectedItems.Item(0).SubItems.Item(8).Text), strBackupype, CDate(Me.UsrMcDbBackup1.lstSelectedItem.SelectedItems.Item(0).SubItems.Item(2).Text), CInt(Me.UsrMcDbBackup1.lstSelectedItem.SelectedItems.Item(0).SubItems.Item(7).Text), CDate(Me.UsrMcDbBackup1.lstSelectedItem.SelectedItems.Item(0).SubItems.Item(6).Text), "")
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ' Procedure Name:        SqlText
    ' Arguments:             strValue(String)
    ' Return Value:          String
    ' Procedure Description: Doubles single quotes for use inside a SQL string literal
    Private Shared Function SqlText(ByVal strValue As String) As String
        ' Nothing is returned unchanged.
        If strValue Is Nothing Then Return strValue
        ' Doubling each quote keeps the value inside its N'...' literal in the batch command; for
        ' example, a'b becomes a''b.
        Return strValue.Replace("'", "''")
    End Function

    ' Procedure Name:        HtmlWindow1_LinkClicked
    ' Arguments:             sender(Object),args(LinkClickedEventArgs)
    ' Return Value:          
    ' Procedure Description: Handles link clicked from the browser
    Private Sub HtmlWindow1_LinkClicked(ByVal sender As Object, ByVal args As HTMLayout.LinkClickedEventArgs) Handles HtmlWindow1.LinkClicked
        ' Only the sinking pass of the link event is handled; any other pass returns at once.
        If Not args.Sinking Then Return

        Try
            Select Case args.Url
                
                ' The only link on the summary page. Its name matches the href written by
                ' tabControl1_SelectedIndexChanged.
                Case "GenerateBatchFile"
                    Dim dlgSave As New SaveFileDialog
                    dlgSave.DefaultExt = ".bat"
                    dlgSave.Filter = "Command Batch File|*.bat"
                    dlgSave.InitialDirectory = System.Environment.CurrentDirectory.ToString
                    ' The save dialog starts in the process's current directory, with a fixed
                    ' default name and the .bat extension.
                    dlgSave.FileName = "BelvoNorPro_RemoteRestore"

                    If (dlgSave.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then

                        Dim objWriter As IO.StreamWriter = Nothing
                        Try
                            Dim strCmd As New System.Text.StringBuilder
                            Dim bolUser As Boolean = False
                            strCmd.AppendLine("@ECHO OFF")
                            strCmd.AppendLine("REM '' -----------------------------")
                            strCmd.AppendLine("REM '' EXECUTE REMOTE RESTORE COMMAND")
                            strCmd.AppendLine("REM '' -----------------------------")
                            strCmd.AppendLine("REM '' This batch file was generated using BelvoNor Pro on " + Now.ToString)
                            strCmd.AppendLine("REM '' -----------------------------")
                            ' The login comes from the tree selection's server. SQL authentication
                            ' writes the stored user name and password into the command line,
                            ' while otherwise -E uses a trusted connection. -b makes osql exit
                            ' with an error level when the query fails, so a calling script can
                            ' detect a failed restore.
                            If Servers.Item(SelectedItem.ServerName).SqlAuthentication = True Then
                                bolUser = True
                                strCmd.Append("osql.exe -S""" + SelectedItem.ServerName + """ -U""" + Servers.Item(SelectedItem.ServerName).UserName.ToString + """ -P""" + Servers.Item(SelectedItem.ServerName).UserPassword.ToString + """ -b ")
                            Else
                                strCmd.Append("osql.exe -S""" + SelectedItem.ServerName + """ -E -b ")
                            End If
                            ' Only the two external types and the two registered types get an EXEC
                            ' line. For any other type the file holds just the header and footer
                            ' remarks.
                            Select Case Me.Settings.Type
                                Case DatabaseBASE.RestoreWizardTypeEnum.External
                                    ' Restores over the tree selection's database from the
                                    ' external file. @FILE is fixed at 1, every new-database
                                    ' parameter is NULL, and the encryption key is written as
                                    ' NULL. The compressed flag comes from the extension
                                    ' containing a lowercase c, checked as written.
                                    strCmd.Append("-Q""EXEC [sqlmanage]..[EP_VDI_RESTORE]" & _
                                           "  @DATABASE_NAME = N'" & SqlText(SelectedItem.DatabaseName) & "'," & _
                                           "  @BACKUP_TYPE = N'" & Me.Settings.BackupFileType.ToString & "'," & _
                                           "  @FILENAME = N'" & SqlText(Me.Settings.ExternalBackupFile) & "',  " & _
                                           "@KEEPOPEN = " & BooleanToBit(Me.Settings.KeepOpen) & "," & _
                                           "  @COMPRESSED = " & BooleanToBit(GetFileExtention(Me.Settings.ExternalBackupFile).Contains("c")) & "," & _
                                           "  @ENCRYPTION_KEY = NULL," & _
                                           "  @FILE = 1," & _
                                           "  @NEW_DATABASE_NAME = NULL," & _
                                           "  @NEW_DATABASE_DATA_LOC = NULL,  @NEW_DATABASE_LOG_LOC = NULL,  " & _
                                           "@STOPAT = NULL," & _
                                           "  @SHOW_PROGRESS = 0""" & vbCrLf)
                                ' The database name is left empty, and the new name and both
                                ' locations are passed instead, each quoted through SqlText.
                                Case DatabaseBASE.RestoreWizardTypeEnum.NewExternal
                                    strCmd.Append("-Q""EXEC [sqlmanage]..[EP_VDI_RESTORE]" & _
                                          "  @DATABASE_NAME = N''," & _
                                          "  @BACKUP_TYPE = N'" & Me.Settings.BackupFileType.ToString & "'," & _
                                          "  @FILENAME = N'" & SqlText(Me.Settings.ExternalBackupFile) & "'," & _
                                          "  @KEEPOPEN = " & BooleanToBit(Me.Settings.KeepOpen) & "," & _
                                          "  @COMPRESSED = " & BooleanToBit(GetFileExtention(Me.Settings.ExternalBackupFile).Contains("c")) & "," & _
                                          "  @ENCRYPTION_KEY = NULL," & _
                                          "  @FILE = 1," & _
                                          "  @NEW_DATABASE_NAME = N'" & SqlText(Me.Settings.NewDatabaseName) & "'," & _
                                          "  @NEW_DATABASE_DATA_LOC = N'" & SqlText(Me.Settings.NewDatabaseDataLocation) & "'," & _
                                          "  @NEW_DATABASE_LOG_LOC = N'" & SqlText(Me.Settings.NewDatabaseLogLocation) & "',  " & _
                                          "@STOPAT = NULL,  @SHOW_PROGRESS = 0""" & vbCrLf)
                                ' Uses the backup file name and file position copied from the
                                ' selected history row, so the command restores only that one
                                ' backup set.
                                Case DatabaseBASE.RestoreWizardTypeEnum.Registered
                                    strCmd.Append("-Q""EXEC [sqlmanage]..[EP_VDI_RESTORE]" & _
                                          "  @DATABASE_NAME = N'" & SqlText(SelectedItem.DatabaseName) & "'," & _
                                          "  @BACKUP_TYPE = N'" & Me.Settings.BackupFileType.ToString & "'," & _
                                          "  @FILENAME = N'" & SqlText(Me.Settings.BackupFileName) & "'," & _
                                          "  @KEEPOPEN = " & BooleanToBit(Me.Settings.KeepOpen) & "," & _
                                          "  @COMPRESSED = " & BooleanToBit(GetFileExtention(Me.Settings.BackupFileName).Contains("c")) & "," & _
                                          "  @ENCRYPTION_KEY = NULL," & _
                                          "  @FILE = " & Me.Settings.BackupFilePosition.ToString & "," & _
                                          "  @NEW_DATABASE_NAME = NULL," & _
                                          "  @NEW_DATABASE_DATA_LOC = NULL," & _
                                          "  @NEW_DATABASE_LOG_LOC = NULL,  " & _
                                          "@STOPAT = NULL,  @SHOW_PROGRESS = 0""" & vbCrLf)
                                ' Like the registered command, but with an empty source database
                                ' name and restoring into the new database name and locations.
                                Case DatabaseBASE.RestoreWizardTypeEnum.NewRegister
                                    strCmd.Append("-Q""EXEC [sqlmanage]..[EP_VDI_RESTORE]" & _
                                            "  @DATABASE_NAME = N''," & _
                                            "  @BACKUP_TYPE = N'" & Me.Settings.BackupFileType.ToString & "'," & _
                                            "  @FILENAME = N'" & SqlText(Me.Settings.BackupFileName) & "'," & _
                                            "  @KEEPOPEN = " & BooleanToBit(Me.Settings.KeepOpen) & "," & _
                                            "  @COMPRESSED = " & BooleanToBit(GetFileExtention(Me.Settings.BackupFileName).Contains("c")) & "," & _
                                            "  @ENCRYPTION_KEY = NULL," & _
                                            "  @FILE = " & Me.Settings.BackupFilePosition.ToString & "," & _
                                            "  @NEW_DATABASE_NAME = N'" & SqlText(Me.Settings.NewDatabaseName) & "'," & _
                                            "  @NEW_DATABASE_DATA_LOC = N'" & SqlText(Me.Settings.NewDatabaseDataLocation) & "'," & _
                                            "  @NEW_DATABASE_LOG_LOC = N'" & SqlText(Me.Settings.NewDatabaseLogLocation) & "',  " & _
                                            "@STOPAT = NULL,  @SHOW_PROGRESS = 0""" & vbCrLf)

                            End Select
                            strCmd.AppendLine("REM '' -----------------------------")
                            Try
                                If strCmd.ToString <> "" Then
                                    ' With SQL authentication the user must first confirm a
                                    ' notice. Choosing Cancel leaves the Try before the writer is
                                    ' created, so no file is written.
                                    If bolUser = True Then
                                        Dim result As DialogResult = MsgBox("IMPORTANT NOTICE" + vbCrLf + _
                                        "Some of your servers are configured to use SQL Server authentication, which means that a username and password is required. The generated batch file will contain this information as PLAIN TEXT which will be visible to anyone who opens this batch file.", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel)
                                        If result = DialogResult.Cancel Then Exit Try
                                    End If
                                    ' The file is opened with append set to False, so an existing
                                    ' file of the same name is overwritten.
                                    objWriter = New IO.StreamWriter(dlgSave.FileName, False)
                                    objWriter.Write(strCmd.ToString)
                                    MsgBox("Remote restore batch file was generated SUCCESSFULLY", MsgBoxStyle.Information)
                                End If
                            Catch ex As Exception
                                'Do not report
                            End Try
                        Catch ex2 As Exception
                            Throw ex2
                        Finally
                            ' Whenever the writer was opened, it is closed here, so the file is
                            ' flushed and released whether the write succeeded or failed.
                            If Not objWriter Is Nothing Then objWriter.Close()
                        End Try
                    End If
            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

End Class
