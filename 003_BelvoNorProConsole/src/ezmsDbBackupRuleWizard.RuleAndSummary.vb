' Collects the settings of a database backup maintenance rule across several tabs (name and
' suffix, backup type, location, schedule, advanced options, and commands to run on failure or
' success) and exposes them through read-only properties. The constructor either loads an existing
' rule into the controls, locking the rule name and entering edit mode, or seeds a new rule from
' application settings and its arguments. It then re-runs several change handlers so that
' dependent controls match the loaded values. Most edits raise ValidAll, which re-checks every
' tab, colours the failing ones and enables Finish only when all of them pass. The summary tab is
' rebuilt as HTML from the current control state each time it is selected.
Partial Public Class ezmsDbBackupRuleWizard
    Inherits BelvoNor.Pro.Console.ezmsWizardDialog

    Public ReadOnly Property ActionTypeFailed() As BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum
        Get
            ' The command-line option maps to the CmdExec subsystem. Any other state, including no
            ' radio checked, means T-SQL.
            If radCommandLineFailed.Checked Then Return BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum.CmdExec
            Return BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum.Tsql
        End Get
    End Property
    ''' <summary>
    ''' Returns "" while the fail-command checkbox is clear, so callers can test for an empty string
    ''' instead of reading the checkbox. Otherwise it returns the trimmed text of the box that
    ''' matches ActionTypeFailed. With neither radio checked, that fallback picks the T-SQL box.
    ''' </summary>
    Public ReadOnly Property ActionCommandFailed() As String
        Get
            If Not chkCommandFailed.Checked Then Return ""
            If ActionTypeFailed = BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum.Tsql Then
                Return Trim(txtTsqlFailed.Text)
            Else
                Return Trim(txtCommandLineFailed.Text)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Runs for the checkbox and for both radios, so any change re-derives the whole enabled state.
    ''' The radios follow the checkbox. Each text box and the browse button follow their radio only
    ''' while the checkbox is ticked. For example, ticking the box with the command-line radio set
    ''' enables txtCommandLineFailed and btnBrowsFailed but leaves txtTsqlFailed disabled. Clearing
    ''' the box disables all five controls.
    ''' </summary>
    Private Sub OnFailCommand_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCommandFailed.CheckedChanged, radCommandLineFailed.CheckedChanged, radTsqlFailed.CheckedChanged
        radTsqlFailed.Enabled = chkCommandFailed.Checked
        radCommandLineFailed.Enabled = chkCommandFailed.Checked
        If chkCommandFailed.Checked Then
            txtTsqlFailed.Enabled = radTsqlFailed.Checked
            txtCommandLineFailed.Enabled = radCommandLineFailed.Checked
            btnBrowsFailed.Enabled = radCommandLineFailed.Checked
        Else
            txtTsqlFailed.Enabled = chkCommandFailed.Checked
            txtCommandLineFailed.Enabled = chkCommandFailed.Checked
            btnBrowsFailed.Enabled = chkCommandFailed.Checked
        End If
    End Sub
    ''' <summary>
    ''' Opens dlgBrowse with files listed, so a program file can be picked as well as a folder.
    ''' </summary>
    Private Sub btnBrowsFailed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowsFailed.Click
        Try
            Dim objBrowse As New dlgBrowse
            objBrowse.ShowFiles = True
            objBrowse.ShowDialog(Me)
            ' Only a confirmed selection overwrites the command text. The assignment raises
            ' TextChanged, so ValidAll re-checks the fail tab.
            If Not objBrowse.Cancelled Then
                txtCommandLineFailed.Text = objBrowse.SelectedPath
            End If
            objBrowse.Dispose()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Public ReadOnly Property ActionTypeSuccess() As BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum
        Get
            ' The command-line option maps to CmdExec. Anything else means T-SQL.
            If radCommandLineSuccess.Checked Then Return BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum.CmdExec
            Return BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum.Tsql
        End Get
    End Property
    ''' <summary>
    ''' Returns "" while the success-command checkbox is clear. Otherwise it returns the trimmed
    ''' text of the box chosen by ActionTypeSuccess, which falls back to T-SQL when neither radio is
    ''' checked.
    ''' </summary>
    Public ReadOnly Property ActionCommandSuccess() As String
        Get
            If Not chkCommandSuccess.Checked Then Return ""
            If ActionTypeSuccess = BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum.Tsql Then
                Return Trim(txtTsqlSuccess.Text)
            Else
                Return Trim(txtCommandLineSuccess.Text)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Runs for the checkbox and both radios. The radios follow the checkbox, and while it is
    ''' ticked each text box and the browse button follow their own radio. Clearing it disables all
    ''' five controls.
    ''' </summary>
    Private Sub OnSuccessCommand_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCommandSuccess.CheckedChanged, radCommandLineSuccess.CheckedChanged, radTsqlSuccess.CheckedChanged
        radTsqlSuccess.Enabled = chkCommandSuccess.Checked
        radCommandLineSuccess.Enabled = chkCommandSuccess.Checked
        If chkCommandSuccess.Checked Then
            txtTsqlSuccess.Enabled = radTsqlSuccess.Checked
            txtCommandLineSuccess.Enabled = radCommandLineSuccess.Checked
            btnBrowsSuccess.Enabled = radCommandLineSuccess.Checked
        Else
            txtTsqlSuccess.Enabled = chkCommandSuccess.Checked
            txtCommandLineSuccess.Enabled = chkCommandSuccess.Checked
            btnBrowsSuccess.Enabled = chkCommandSuccess.Checked
        End If
    End Sub
    ''' <summary>
    ''' Same browse flow as the fail action, writing the chosen path into txtCommandLineSuccess.
    ''' That raises TextChanged and so ValidAll.
    ''' </summary>
    Private Sub btnBrowsSuccess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowsSuccess.Click
        Try
            Dim objBrowse As New dlgBrowse
            objBrowse.ShowFiles = True
            objBrowse.ShowDialog(Me)
            If Not objBrowse.Cancelled Then
                txtCommandLineSuccess.Text = objBrowse.SelectedPath
            End If
            objBrowse.Dispose()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the size of the block to be used in the backup process
    ''' </summary>
    Public ReadOnly Property BlockSize() As Integer
        Get
            ' These three values come straight from AdvancedBackupOptions, which the constructor
            ' seeds from an existing rule through SetCustomSettings.
            Return AdvancedBackupOptions.BlockSize
        End Get
    End Property
    ''' <summary>
    ''' Returns the number of I/O buffers to be used for the backup operation. This can be a positive 32-bit integer.
    ''' </summary>
    Public ReadOnly Property BufferCount() As Integer
        Get
            Return AdvancedBackupOptions.BufferCount
        End Get
    End Property
    ''' <summary>
    ''' The largest unit of transfer in bytes to be used between Microsoft® SQL Server™ and the backup media. The possible values are multiples of 65536 bytes (64 KB) ranging up to 4194304 bytes (4 MB).
    ''' </summary>
    Public ReadOnly Property MaxTransferSize() As Integer
        Get
            Return AdvancedBackupOptions.MaxTransferSize
        End Get
    End Property
    ''' <summary>
    ''' True only when the constructor received a rule, i.e. in edit mode. SetSummary uses it to
    ''' decide whether to append the variable name parts.
    ''' </summary>
    Public ReadOnly Property HasRuleObject() As Boolean
        Get
            Return (Not Rule Is Nothing)
        End Get
    End Property
    ''' <summary>
    ''' The constructor sets this to True when editing an existing rule, so its name cannot be
    ''' changed.
    ''' </summary>
    Public Property RuleNameReadOnly() As Boolean
        Get
            Return txtRuleName.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            txtRuleName.ReadOnly = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the the rule name (only if we came from the scheduled jobs list
    ''' </summary>
    Public ReadOnly Property BaseName() As String
        Get
            ' The three Base values are captured once in the constructor, from the rule or from
            ' the arguments. Because SetSummary always starts from them, repeated calls do not
            ' keep appending the same parts.
            Return m_strBaseName
        End Get
    End Property
    ''' <summary>
    ''' Gets the the rule SUFFIX (only if we came from the scheduled jobs list
    ''' </summary>
    Public ReadOnly Property BaseSuffix() As String
        Get
            Return m_strBaseSuffix
        End Get
    End Property
    ''' <summary>
    ''' Gets the the rule DESCRIPTION (only if we came from the scheduled jobs list
    ''' </summary>
    Public ReadOnly Property BaseDescription() As String
        Get
            Return m_strBaseDescription
        End Get
    End Property
    ''' <summary>
    ''' Gets or sets the rule name
    ''' </summary>
    Public Property RuleName() As String
        Get
            ' Both getter and setter trim, so surrounding spaces never reach the rule name or
            ' suffix.
            Return Trim(txtRuleName.Text)
        End Get
        Set(ByVal value As String)
            txtRuleName.Text = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the suffix
    ''' </summary>
    Public Property RuleSuffix() As String
        Get
            Return Trim(txtSuffix.Text)
        End Get
        Set(ByVal value As String)
            txtSuffix.Text = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' Leaving the name box runs the suffix fill-in directly, so a suffix is proposed even if the
    ''' user never focuses the suffix box.
    ''' </summary>
    Private Sub txtRuleName_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRuleName.Leave

        txtSuffix_Enter(Me, Nothing)
    End Sub
    Private Sub txtSuffix_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSuffix.Enter
        ' Fills the suffix only when it is blank and a name exists, so a suffix the user typed is
        ' never overwritten.
        If Trim(txtSuffix.Text) = "" Then
            If Not Trim(txtRuleName.Text) = "" Then
                Try
                    ' Only spaces become underscores. For example, a name of "Daily Full" gives
                    ' the suffix "Daily_Full".
                    txtSuffix.Text = Trim(txtRuleName.Text).Replace(" ", "_")
                Catch ex As Exception
                    ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
                End Try
            End If
        End If
    End Sub
    Public Property SequentialRule() As Boolean
        Get
            Return chkSequential.Checked
        End Get
        Set(ByVal value As Boolean)
            chkSequential.Checked = value
        End Set
    End Property
    ''' <summary>
    ''' objRule decides the mode. When given, every control is loaded from the rule. When absent,
    ''' the base name, suffix and description arguments and My.Settings supply defaults. The whole
    ''' body runs inside one Try, so an exception partway through leaves the remaining controls at
    ''' their designer values and only logs the error.
    ''' </summary>
    Public Sub New(ByVal bolIsLast As Boolean, ByVal strMainHeader As String, Optional ByVal strSubHeader As String = "Set a name and description to your maintenance rule", Optional ByVal bolAllowFinish As Boolean = False, Optional ByRef objRule As BelvoNor.Engine.Pro.MaintenanceRule = Nothing, Optional ByVal strBaseName As String = "", Optional ByVal strBaseSuffix As String = "", Optional ByVal strBaseDesc As String = "", Optional ByVal objSchedule As BelvoNor.Engine.Base.SqlJobSchedule = Nothing)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Stored for use outside the constructor. Nothing in this constructor reads them back.
        m_bolIsLast = bolIsLast
        Me.Text = " " & Trim(strMainHeader)
        m_bolAllowFinish = bolAllowFinish
        Try
            ' The FTP combo is filled before the rule is applied, so the stored FTP location can
            ' be looked up among its items.
            InitFtpCombo()
            If Not objRule Is Nothing Then

                ' The Base fields copy the rule's original name, suffix and description for
                ' SetSummary.
                m_objRule = objRule
                m_strBaseName = Rule.Name
                m_strBaseSuffix = Rule.RuleSuffix
                m_strBaseDescription = Rule.Description

                'Rule name and suffix
                RuleName = Rule.Name
                RuleSuffix = Rule.RuleSuffix
                ' Locking the name keeps the identity of an existing rule fixed while the other
                ' settings are edited.
                RuleNameReadOnly = True
                SequentialRule = Rule.SequentialRule

                'Backup expiration
                If Rule.ActionBackup.TTL = 0 Then
                    ' A TTL of 0 means no expiration, so the box is cleared and the days reset to
                    ' 0.
                    chkExpiration.Checked = False
                    chkExpiration.Checked = False
                    numExpiration.Value = 0
                Else
                    chkExpiration.Checked = True
                    ' Assigning a value outside the NumericUpDown range throws. The catch falls
                    ' back to 5 days, so the checkbox stays ticked with a usable value. For
                    ' example, a TTL beyond the control's maximum shows as 5.
                    Try
                        numExpiration.Value = Rule.ActionBackup.TTL
                    Catch ex As Exception
                        numExpiration.Value = 5
                    End Try
                End If

                ' Rule backup type settings
                Select Case Rule.ActionBackup.BackupType
                    Case BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum.D
                        radBackupData.Checked = True
                        radBackupData_Click(Me, Nothing)
                    Case BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum.I
                        radBackupDifferential.Checked = True
                        radBackupDifferential_Click(Me, Nothing)
                    Case BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum.L
                        radBackupLog.Checked = True
                        radBackupLog_Click(Me, Nothing)
                End Select

                'Rule location settings
                Select Case Rule.Category
                    Case BelvoNor.Engine.Pro.MaintenanceRule.RuleCategoryEnum.Backup
                        ' For a Backup rule, an empty ActionBackup.Location means the server
                        ' default. Any other value switches to a manual location and shows the
                        ' path.
                        If Rule.ActionBackup.Location = "" Then
                            radBackupLocationDefault.Checked = True
                        Else
                            radBackupLocationManual.Checked = True
                            txtBackupLocation.Text = Rule.ActionBackup.Location
                        End If
                    Case BelvoNor.Engine.Pro.MaintenanceRule.RuleCategoryEnum.UserDefined
                        ' A user-defined rule keeps its location in Paths.BackupLocation rather
                        ' than in ActionBackup. Other categories leave both location radios
                        ' untouched.
                        If Rule.Paths.BackupLocation = "" Then
                            radBackupLocationDefault.Checked = True
                        Else
                            radBackupLocationManual.Checked = True
                            txtBackupLocation.Text = Rule.Paths.BackupLocation
                        End If
                End Select

                'Date and time
                chkIncludeDateAndTime.Checked = Rule.ActionBackup.IncludeDateAndTimeInName

                'Schedule settings
                m_objSchedule = New frmSchedule
                ' The rule's schedule is handed to a frmSchedule instance. The schedule text box
                ' is filled from Schedule after both branches.
                m_objSchedule.Schedule = Rule.Schedule

                'Backup to tab settings
                Select Case Rule.ActionBackup.BackupTo
                    ' A BackupTo value outside these four cases leaves every backup-to radio
                    ' unchanged.
                    Case BelvoNor.Engine.Base.DatabaseBASE.BackupToEnum.NativeSQL
                        radBackupNative.Checked = True
                    Case BelvoNor.Engine.Base.DatabaseBASE.BackupToEnum.VirtualDeviceDisk
                        radBackupVirtualDevice.Checked = True
                    ' Both TSM targets tick radBackupToTsm and radBackupVirtualDevice, then pick
                    ' the TSM mode radio, in that order.
                    Case BelvoNor.Engine.Base.DatabaseBASE.BackupToEnum.TsmBackup
                        radBackupToTsm.Checked = True
                        radBackupVirtualDevice.Checked = True
                        radTsmBackup.Checked = True
                    Case BelvoNor.Engine.Base.DatabaseBASE.BackupToEnum.TsmArchive
                        radBackupToTsm.Checked = True
                        radBackupVirtualDevice.Checked = True
                        radTsmArchive.Checked = True
                End Select

                ' Advanced options
                '...compression level
                chkUseCompression.Checked = Rule.ActionBackup.CompressionLevel > 0
                ' A compression level above 0 turns compression on. When it is off, the trackbar
                ' still gets 1 so it holds a valid position if the user enables it.
                If chkUseCompression.Checked Then
                    ' A level outside the trackbar range throws on assignment and falls back to 1.
                    Try
                        trcCompressionLevel.Value = Rule.ActionBackup.CompressionLevel
                    Catch ex As Exception
                        trcCompressionLevel.Value = 1
                    End Try
                Else
                    trcCompressionLevel.Value = 1
                End If
                '...ftp location
                If Rule.ActionBackup.FtpLocation <> "" Then
                    chkBackupLocationFtp.Checked = True
                    ' The stored location is selected only when IndexOf finds it at an index above
                    ' 0. Otherwise the combo keeps the selection it already has.
                    If cmbBackupLocationFtp.Items.IndexOf(Rule.ActionBackup.FtpLocation) > 0 Then cmbBackupLocationFtp.SelectedItem = Rule.ActionBackup.FtpLocation
                Else
                    chkBackupLocationFtp.Checked = False
                End If
                '...encryption key
                If Rule.ActionBackup.EncryptionKey = "" Then
                    chkUseEncryption.Checked = False
                Else
                    ' The stored key is decrypted through the managed server's Extended object.
                    ' Both boxes get the same plain text, so the key and its confirmation match
                    ' when the form opens.
                    chkUseEncryption.Checked = True
                    txtEncryptionKey.Text = CType(Servers.SqlManageServer, BelvoNor.Engine.Base.SQLServerBASE).Extended.DecryptKey(Rule.ActionBackup.EncryptionKey)
                    txtEncryptionKeyConfirm.Text = CType(Servers.SqlManageServer, BelvoNor.Engine.Base.SQLServerBASE).Extended.DecryptKey(Rule.ActionBackup.EncryptionKey)
                End If
                '...copy
                If Rule.ActionBackup.CopyLocation <> "" Then
                    chkBackupLocationCopy.Checked = True
                    txtBackupLocationCopy.Text = Rule.ActionBackup.CopyLocation
                Else
                    chkBackupLocationCopy.Checked = False
                End If
                '...number of threads
                numBackupThreads.Value = Rule.ActionBackup.NumberOfThreads

                ' get on fail settings from the rule
                If Rule.FailCommand <> "" Then
                    ' The checkbox is cleared before it is set so that the True assignment always
                    ' raises CheckedChanged, even if the box was already ticked. That runs
                    ' OnFailCommand_CheckedChanged and ValidAll. Fail types other than CmdExec and
                    ' Tsql leave the section unchanged.
                    Select Case Rule.FailType
                        Case BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum.CmdExec
                            chkCommandFailed.Checked = False
                            radTsqlFailed.Checked = False
                            txtTsqlFailed.Enabled = False
                            chkCommandFailed.Checked = True
                            radCommandLineFailed.Checked = True
                            txtCommandLineFailed.Enabled = True
                            txtCommandLineFailed.Text = Rule.FailCommand
                        Case BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum.Tsql
                            chkCommandFailed.Checked = False
                            radCommandLineFailed.Checked = False
                            txtCommandLineFailed.Enabled = False
                            chkCommandFailed.Checked = True
                            radTsqlFailed.Checked = True
                            txtTsqlFailed.Enabled = True
                            txtTsqlFailed.Text = Rule.FailCommand
                    End Select
                End If
                ' Get on success settings from the rule
                If Rule.SuccessCommand <> "" Then
                    ' Success commands are loaded with the same clear-then-set order as fail
                    ' commands, so the success checkbox change also refreshes the dependent
                    ' controls and validation. SuccessType values other than CmdExec and Tsql
                    ' leave the section unchanged.
                    Select Case Rule.SuccessType
                        Case BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum.CmdExec
                            chkCommandSuccess.Checked = False
                            radTsqlSuccess.Checked = False
                            txtTsqlSuccess.Enabled = False
                            chkCommandSuccess.Checked = True
                            radCommandLineSuccess.Checked = True
                            txtCommandLineSuccess.Enabled = True
                            txtCommandLineSuccess.Text = Rule.SuccessCommand
                        Case BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum.Tsql
                            chkCommandSuccess.Checked = False
                            radCommandLineSuccess.Checked = False
                            txtCommandLineSuccess.Enabled = False
                            chkCommandSuccess.Checked = True
                            radTsqlSuccess.Checked = True
                            txtTsqlSuccess.Enabled = True
                            txtTsqlSuccess.Text = Rule.SuccessCommand
                    End Select
                End If

                ' advanced backup options
                AdvancedBackupOptions.SetCustomSettings(Rule.ActionBackup.BlockSize, Rule.ActionBackup.BufferCount, Rule.ActionBackup.MaxTransferSize)
            Else
                ' With no rule, the name parts come from the caller's arguments. SetSummary later
                ' builds on them.
                m_strBaseName = strBaseName
                m_strBaseSuffix = strBaseSuffix
                m_strBaseDescription = strBaseDesc


                'Rule name and suffix
                RuleName = strBaseName
                RuleSuffix = strBaseSuffix
                ' New rules default to sequential and to a full data backup at the server's
                ' default location, with date and time in the file name.
                SequentialRule = True

                'Backup expiration
                chkExpiration.Checked = My.Settings.BackupImmediateSettingsUseExpiration
                ' Expiration and compression defaults come from the immediate-backup user settings
                ' rather than fixed values.
                numExpiration.Value = My.Settings.BackupImmediateSettingsExpirationDays

                'Backup type settings
                radBackupData.Checked = True
                radBackupData_Click(Me, Nothing)

                'Backup location settings
                radBackupLocationDefault.Checked = True

                'Date and time
                chkIncludeDateAndTime.Checked = True

                'Schedule settings
                m_objSchedule = New frmSchedule
                ' objSchedule may be Nothing. The schedule form receives it as given.
                m_objSchedule.Schedule = objSchedule

                'Backup to tab settings
                radBackupVirtualDevice.Checked = True

                'Advanced options
                numBackupThreads.Value = 1
                ' These assignments only raise change events when a value differs from the
                ' designer default, which is why the handlers are called explicitly below.
                chkUseCompression.Checked = My.Settings.BackupImmediateSettingsUseCompression
                trcCompressionLevel.Value = My.Settings.BackupImmediateSettingsCompressionLevel
                chkBackupLocationFtp.Checked = False
                chkUseEncryption.Checked = False
                chkBackupLocationCopy.Checked = False
            End If

            'Set the schedule text 
            txtSchedule.Text = Schedule.Description

            'Perform some air cleaning...
            txtEncryptionFile_TextChanged(Me, Nothing)
            ' The handlers are invoked with Nothing arguments so that dependent controls match the
            ' values set above even when no change event fired.
            radBackupLocation_CheckedChanged(Me, Nothing)
            chkBackupLocationCopy_CheckedChanged(Me, Nothing)
            chkUseCompression_CheckedChanged(Me, Nothing)
            numExpiration_ValueChanged(Me, Nothing)

            ' Is edit mode?
            If Not Rule Is Nothing Then
                ' EditMode is set only after every control has been loaded, and only when a rule
                ' was passed in.
                EditMode = True
            End If
        Catch ex As Exception
            ' Any failure while loading is logged and swallowed, so the dialog still opens with
            ' whatever was set so far.
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the rule name and suffix from the Base values each time it is called. For an
    ''' existing rule they are restored unchanged.
    ''' </summary>
    Public Sub SetSummary()
        Try
            ' The date and time parts are joined with "_" into one key that ends new suffixes.
            Dim strKeyDate As String = TranslateDateToInteger(Now) + "_" + TranslateTimeToInteger(Now)
            ' The description is assembled here, but only the name and suffix are written back to
            ' the form.
            Dim strNewRuleName As String = BaseName
            Dim strNewSuffix As String = BaseSuffix.ToUpper
            Dim strNewDesc As String = BaseDescription
            ' Variable parts are appended only for a new rule. For example, BaseName "Nightly"
            ' with VarName "Sales" gives "Nightly Sales".
            If Not HasRuleObject Then
                If Not VarName = "" Then strNewRuleName &= " " & VarName
                ' With BaseSuffix "nb" and VarSuffix "sales", the suffix becomes "NBSALES_"
                ' followed by the date/time key. With an empty VarSuffix, no key is added.
                If Not VarSuffix = "" Then strNewSuffix &= VarSuffix.ToUpper & "_" & strKeyDate
                If Not VarDescription = "" Then strNewDesc &= " " & VarDescription
            End If
            ' The result goes through the trimming setters, which also raise TextChanged and so
            ' ValidAll.
            RuleName = Trim(strNewRuleName)
            RuleSuffix = Trim(strNewSuffix)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Each backup-type radio shows its explanation in lblRemarks while hovered, and the matching
    ''' MouseLeave handler clears it.
    ''' </summary>
    Private Sub radBackupData_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBackupData.MouseEnter
        lblRemarks.Text = "Performs a FULL DATA BACKUP, which is the most comprehensive backup - including all your database's data information"
    End Sub

    Private Sub radBackupData_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBackupData.MouseLeave
        lblRemarks.Text = ""
    End Sub

    Private Sub radBackupLog_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBackupLog.MouseEnter
        lblRemarks.Text = "Performs a transaction log backup - backing up the CHANGES made to the log scince the last time a log backup was performed, in order to restore from a log backup - you'll need the last data backup and ALL the following log backups (Log backup is not available if your database is in a SIMPLE recovery model"
    End Sub

    Private Sub radBackupLog_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBackupLog.MouseLeave
        lblRemarks.Text = ""
    End Sub

    Private Sub radBackupDifferential_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBackupDifferential.MouseEnter
        lblRemarks.Text = "Performs a differential data backup, which means that the backup file will hold the deltas of changed data scince the last time a full data backup was made. In order to restore from a differential backup - you'll need the last DATA backup file and the requested differential backup file"
    End Sub

    Private Sub radBackupDifferential_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBackupDifferential.MouseLeave
        lblRemarks.Text = ""
    End Sub

    ''' <summary>
    ''' The summary is regenerated on every visit to the summary tab, so it reflects the controls as
    ''' they are at that moment.
    ''' </summary>
    Private Sub tabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabControl1.SelectedIndexChanged
        Try
            Dim strTabName As String = tabControl1.SelectedTab.Name
            ' The tab is matched by its Name. Renaming the tab page would stop the summary from
            ' refreshing.
            If strTabName = "TabSummary" Then
                Dim sblSummary As New System.Text.StringBuilder()
                sblSummary.AppendLine("<body style='font-family:Tahoma; font-size: 8pt; cursor: default;'>")
                sblSummary.AppendLine("<table border=0 width='100%' height='100%'>")
                sblSummary.AppendLine("<tr>")
                ' The rule section comes from ToStringHTML. On failure that returns "", which
                ' leaves an empty first row.
                sblSummary.AppendLine("<td>" & ToStringHTML(m_objRule) & "</td>")
                sblSummary.AppendLine("</tr>")
                sblSummary.AppendLine("<tr height='50'>")
                sblSummary.AppendLine("<td><FONT COLOR='#736F6E'>Click the ""Finish"" button to perform the operation with the above settings</font></td>")
                sblSummary.AppendLine("</tr>")
                sblSummary.AppendLine("</table>")
                sblSummary.AppendLine("</body>")
                HtmlWindow1.Text = sblSummary.ToString()
            End If


        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the rule description as an HTML fragment from the current control values, one
    ''' labelled line per setting. Any exception returns "", so the summary never throws.
    ''' </summary>
    Public Function ToStringHTML(ByRef m_objRule As BelvoNor.Engine.Pro.MaintenanceRule) As String
        Try
            Dim sblCons As New System.Text.StringBuilder
            sblCons.AppendLine("<B>Rule Name: <span style='color: blue;'>")
            If txtRuleName.Text = "" Then
                sblCons.AppendLine("Not defined")
            Else
                sblCons.AppendLine(txtRuleName.Text)
            End If
            sblCons.AppendLine("</span></B><BR><BR>")

            sblCons.AppendLine("Backup Type: <span style='color: blue;'>")
            Select Case BackupType
                Case BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum.D
                    sblCons.AppendLine("Full Database Backup")
                Case BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum.I
                    sblCons.AppendLine("Differential Data Backup")
                Case BelvoNor.Engine.Base.DatabaseBASE.BackupTypeEnum.L
                    sblCons.AppendLine("Transaction Log Backup")
            End Select
            sblCons.AppendLine("</span><BR>")
            sblCons.AppendLine("Using: <span style='color: blue;'>")
            ' Anything other than the native radio, including both TSM options, is reported as the
            ' virtual device.
            If radBackupNative.Checked Then
                sblCons.AppendLine("Native SQL backup")
            Else
                sblCons.AppendLine("BelvoNor Pro Virtual Device")
            End If
            sblCons.AppendLine("</span><BR>")

            sblCons.AppendLine("Backup Location: <span style='color: blue;'>")
            If radBackupLocationDefault.Checked Then
                sblCons.AppendLine("Default server location")
            Else
                sblCons.AppendLine(txtBackupLocation.Text)
            End If
            sblCons.AppendLine("</span><BR>")

            sblCons.AppendLine("Schedule: <span style='color: blue;'>")
            If txtSchedule.Text = "" Then
                sblCons.AppendLine("No schedule")
            Else
                sblCons.AppendLine(txtSchedule.Text)
            End If
            sblCons.AppendLine("</span><BR>")

            sblCons.AppendLine("Expiration: <span style='color: blue;'>")
            If chkExpiration.Checked Then
                sblCons.AppendLine("Expires after " & numExpiration.Value & " days")
            Else
                sblCons.AppendLine("No expiration")
            End If
            sblCons.AppendLine("</span><BR>")

            sblCons.AppendLine("Compression: <span style='color: blue;'>")
            ' The compression line reads the CompressionLevel member rather than the checkbox. A
            ' level of 0 reads as "No compression".
            If CompressionLevel > 0 Then
                sblCons.AppendLine("Enabled (Compression level: " & CompressionLevel & ")")
            Else
                sblCons.AppendLine("No compression")
            End If
            sblCons.AppendLine("</span><BR>")

            sblCons.AppendLine("Encryption: <span style='color: blue;'>")
            If chkUseEncryption.Checked Then
                sblCons.AppendLine("Using " & lblEncryptionKeyStrength.Text & " encryption")
            Else
                sblCons.AppendLine("No encryption")
            End If
            sblCons.AppendLine("</span><BR>")

            sblCons.AppendLine("FTP Location: <span style='color: blue;'>")

            If chkBackupLocationFtp.Checked Then
                ' The line shows the FTP combo's current item, as picked on the location tab.
                sblCons.AppendLine("Copy to FTP '" & cmbBackupLocationFtp.SelectedItem & "'")
            Else
                sblCons.AppendLine("No FTP copy")
            End If
            sblCons.AppendLine("</span><BR>")

            sblCons.AppendLine("Copy location: <span style='color: blue;'>")
            If chkBackupLocationCopy.Checked Then
                sblCons.AppendLine("Copy to '" & txtBackupLocationCopy.Text & "'")
            Else
                sblCons.AppendLine("No additional copy")
            End If
            sblCons.AppendLine("</span>")
            Return sblCons.ToString

        Catch ex As Exception

            ' An empty string lets the summary page render without the rule section instead of
            ' failing.
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Handles every edit that can change validity. The colours on all tabs are reset first, then
    ''' each validator recolours its own tab when it fails.
    ''' </summary>
    Private Sub ValidAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRuleName.TextChanged, txtBackupLocation.TextChanged, chkBackupLocationFtp.CheckedChanged, cmbBackupLocationFtp.SelectedIndexChanged, chkBackupLocationCopy.CheckedChanged, txtBackupLocationCopy.TextChanged, cmbTsmManagementClass.TextChanged, txtEncryptionKey.TextChanged, txtEncryptionKeyConfirm.TextChanged, chkUseEncryption.CheckedChanged, chkCommandSuccess.CheckedChanged, txtTsqlSuccess.TextChanged, txtCommandLineSuccess.TextChanged, chkCommandFailed.CheckedChanged, txtTsqlFailed.TextChanged, txtCommandLineFailed.TextChanged
        Try
            ChangeToolStripColorToDefualt("tabBackupType")
            ChangeToolStripColorToDefualt("tabBackupLocation")
            ChangeToolStripColorToDefualt("tabAdvancedOptions")
            ChangeToolStripColorToDefualt("tabOnFailAction")
            ChangeToolStripColorToDefualt("tabOnSuccessAction")
            ChangeToolStripColorToDefualt("tabOnFailAction")
            ' Finish is enabled here before validation. The If below then sets its final state.
            btnFinish.Enabled = True
            Me.SuspendLayout()
            ' VB's And does not short-circuit, so every validator runs and every failing tab is
            ' coloured, not just the first one. For example, a blank name and a blank copy
            ' location mark both tabBackupType and tabBackupLocation.
            If ValidateTabBackupType() And ValidateTabBackupLocation() And ValidateTabBackupOptions() And ValidateTabOnFail() And ValidateTabOnSuccess() Then
                btnFinish.Enabled = True
            Else
                btnFinish.Enabled = False
            End If
            Me.ResumeLayout()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' A failing check throws, and the catch turns the exception into a coloured tab plus False.
    ''' Any unexpected exception is treated as invalid in the same way.
    ''' </summary>
    Private Function ValidateTabBackupType() As Boolean
        Try
            ' 1. check for a valid rule name
            If Trim(txtRuleName.Text) = "" Then Throw New Exception("Invalid rule name")

            ' A name of only spaces trims to "" and fails before this point.
            Return True
        Catch ex As Exception
            ' Marks the backup type tab so the user can see which tab blocks Finish.
            ChangeToolStripColor("tabBackupType")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks the manual, copy and FTP locations in order. The first failure ends the check, and
    ''' one coloured tab covers all three.
    ''' </summary>
    Private Function ValidateTabBackupLocation() As Boolean
        Try
            ' 2. check for a valid backup location
            If radBackupLocationManual.Checked AndAlso Trim(txtBackupLocation.Text) = "" Then Throw New Exception("Invalid manual location")
            ' The copy path is required only while copying is enabled. A path left in the box
            ' while copying is off is ignored.
            If chkBackupLocationCopy.Checked AndAlso Trim(txtBackupLocationCopy.Text) = "" Then Throw New Exception("Invalid copy location")
            ' With FTP ticked but no item selected, SelectedItem is Nothing, and the resulting
            ' exception is caught as an invalid location.
            If chkBackupLocationFtp.Checked AndAlso Trim(cmbBackupLocationFtp.SelectedItem.ToString) = "" Then Throw New Exception("Invalid ftp location")
            Return True
        Catch ex As Exception
            ' Marks the location tab. The caller then disables Finish.
            ChangeToolStripColor("tabBackupLocation")
            Return False
        End Try
    End Function


End Class
