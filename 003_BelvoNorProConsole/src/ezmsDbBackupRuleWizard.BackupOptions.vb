' Collects the backup options of a wizard that builds a database backup maintenance rule.
' Read-only properties turn the state of radio buttons, check boxes and text boxes into rule
' values: backup type, destination, thread count, compression, expiration days, encryption key and
' extra FTP or copy locations. Each returns 0 or "" when its option does not apply. Change
' handlers enable or disable controls so the dialog stays consistent, and some properties rely on
' that; TTL, for example, reads the expiration group's Enabled state, which the location handler
' sets. The schedule form is created once and reused, so the chosen schedule persists between
' calls.
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base

Partial Public Class ezmsDbBackupRuleWizard
    Inherits ezmsWizardDialog

#Region " Fields "
    Private ReadOnly Property AdvancedBackupOptions() As ezmsAdvancedBackupOptions
        Get
            ' Created on first access and then reused, so settings made on the options object stay
            ' with this wizard instance.
            If m_objAdvancedBackupOptions Is Nothing Then m_objAdvancedBackupOptions = New ezmsAdvancedBackupOptions
            Return m_objAdvancedBackupOptions
        End Get
    End Property
#End Region

#Region " Create / Destroy "
    Private Sub ezmsDbBackupRuleWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When an existing rule is edited, every tab is opened at load so the user can jump
        ' straight to any page instead of stepping through them in order.
        If EditMode = True Then EnableAllTabs()
    End Sub
#End Region

#Region " Properties "
    Private Property EditMode() As Boolean
        Get
            Return Me.m_bolEditMode
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bolEditMode = Value
        End Set
    End Property

    Protected ReadOnly Property Server() As SQLServer
        Get
            Return Me.m_objServer
        End Get
    End Property

    Private ReadOnly Property Rule() As MaintenanceRule
        Get
            Return Me.m_objRule
        End Get
    End Property

    Public ReadOnly Property BackupType() As DatabaseBASE.BackupTypeEnum
        Get
            Return Me.m_enuBackupType
        End Get
    End Property
#End Region

#Region " Type "
    Public ReadOnly Property VarName() As String
        Get
            If Me.BackupType = DatabaseBASE.BackupTypeEnum.D Then
                Return "DATA"
            ElseIf Me.BackupType = DatabaseBASE.BackupTypeEnum.I Then
                Return "DIFF"
            ElseIf Me.BackupType = DatabaseBASE.BackupTypeEnum.L Then
                Return "LOG"
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property VarSuffix() As String
        Get
            If Me.BackupType = DatabaseBASE.BackupTypeEnum.D Then
                Return "D"
            ElseIf Me.BackupType = DatabaseBASE.BackupTypeEnum.I Then
                Return "I"
            ElseIf Me.BackupType = DatabaseBASE.BackupTypeEnum.L Then
                Return "L"
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property VarDescription() As String
        Get
            ' Human-readable form of the same three types for display text; any other value gives
            ' "".
            If Me.BackupType = DatabaseBASE.BackupTypeEnum.D Then
                Return "Full DATA"
            ElseIf Me.BackupType = DatabaseBASE.BackupTypeEnum.I Then
                Return "Differential"
            ElseIf Me.BackupType = DatabaseBASE.BackupTypeEnum.L Then
                Return "Transaction LOG"
            Else
                Return ""
            End If
        End Get
    End Property

    Private Sub radBackupData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBackupData.Click
        ' Only a click stores the type, so setting the radio button in code does not change
        ' m_enuBackupType. The summary is rebuilt at once so it shows the new type.
        Me.m_enuBackupType = DatabaseBASE.BackupTypeEnum.D
        SetSummary()
    End Sub

    Private Sub radBackupDifferential_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBackupDifferential.Click
        Me.m_enuBackupType = DatabaseBASE.BackupTypeEnum.I
        SetSummary()
    End Sub

    Private Sub radBackupLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBackupLog.Click
        Me.m_enuBackupType = DatabaseBASE.BackupTypeEnum.L
        SetSummary()
    End Sub
#End Region

#Region " Schedule "
    Public Property Schedule() As SqlJobSchedule
        Get
            ' The schedule lives inside the frmSchedule instance, so the form is created on first
            ' use and kept alive; creating a new form each time would lose the previous selection.
            If Me.m_objSchedule Is Nothing Then Me.m_objSchedule = New frmSchedule
            Return Me.m_objSchedule.Schedule
        End Get
        Set(ByVal Value As SqlJobSchedule)
            If Me.m_objSchedule Is Nothing Then Me.m_objSchedule = New frmSchedule
            Me.m_objSchedule.Schedule = Value
            ' Setting the schedule also refreshes the read-only text box, keeping it in step with
            ' the value stored in the form.
            Me.txtSchedule.Text = Value.Description
        End Set
    End Property

    Private Sub btnScheduleChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScheduleChange.Click
        Try
            If Me.m_objSchedule Is Nothing Then Me.m_objSchedule = New frmSchedule
            ' The text box is updated only when the dialog returns OK; on Cancel the text box is
            ' left as it was.
            If Me.m_objSchedule.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Me.txtSchedule.Text = Me.m_objSchedule.Schedule.Description
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

#Region " Location "

    Public ReadOnly Property BackupTo() As DatabaseBASE.BackupToEnum
        Get
            ' Default and manual disk locations give NativeSQL when native is checked, otherwise
            ' VirtualDeviceDisk. TSM gives TsmArchive or TsmBackup. For example, TSM with archive
            ' unchecked returns TsmBackup. If none of the three location buttons is checked, the
            ' fallback below gives VirtualDeviceDisk.
            If ((Me.radBackupLocationDefault.Checked = True) Or (Me.radBackupLocationManual.Checked = True)) Then
                If Me.radBackupNative.Checked = True Then Return DatabaseBASE.BackupToEnum.NativeSQL Else Return DatabaseBASE.BackupToEnum.VirtualDeviceDisk
            ElseIf Me.radBackupToTsm.Checked = True Then
                If Me.radTsmArchive.Checked = True Then Return DatabaseBASE.BackupToEnum.TsmArchive Else Return DatabaseBASE.BackupToEnum.TsmBackup
            End If
            Return DatabaseBASE.BackupToEnum.VirtualDeviceDisk
        End Get
    End Property

    Public ReadOnly Property NumberOfThreads() As Integer
        Get
            ' The thread count only applies to virtual-device backups; native backups report 0.
            If radBackupVirtualDevice.Checked Then Return CInt(Me.numBackupThreads.Value) Else Return 0
        End Get
    End Property

    Public ReadOnly Property TsmManagementClass() As String
        Get
            ' A management class is returned only for a virtual-device backup sent to TSM; every
            ' other combination gives "".
            If radBackupVirtualDevice.Checked Then
                If radBackupToTsm.Checked Then
                    Return Me.cmbTsmManagementClass.Text.ToString
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property BackupLocation() As String
        Get
            ' The default location gives "" and a manual location gives its trimmed path. A TSM
            ' destination also gives "", because no disk path applies.
            If ((Me.radBackupLocationDefault.Checked = True) Or (Me.radBackupLocationManual.Checked = True)) Then
                If Me.radBackupLocationDefault.Checked = True Then Return "" Else Return Trim(Me.txtBackupLocation.Text)
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property IncludeDateAndTimeInName() As Boolean
        Get
            Return Me.chkIncludeDateAndTime.Checked
        End Get
    End Property

    ''' <summary>
    ''' Shared by the three location buttons and the date/time check box, so every change recomputes
    ''' the whole set of dependent control states below.
    ''' </summary>
    Private Sub radBackupLocation_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radBackupLocationDefault.CheckedChanged, radBackupLocationManual.CheckedChanged, radBackupToTsm.CheckedChanged, chkIncludeDateAndTime.CheckedChanged
        Try
            'sent manual location box disabled if not "ON"
            Me.txtBackupLocation.Enabled = Me.radBackupLocationManual.Checked
            Me.btnBackupLocationBrowse.Enabled = Me.radBackupLocationManual.Checked
            Me.lnkEditDefaultLocation.Enabled = Me.radBackupLocationDefault.Checked

            'show advanced tsm options if option selected
            Me.grpTsmOptions.Visible = Me.radBackupToTsm.Checked
            Me.btnBackupLocationBrowse.Enabled = Me.radBackupLocationManual.Checked
            ' TSM forces TSM backup rather than archive, moves a native backup to the virtual
            ' device, fixes threads at 1 and locks out native. This keeps TSM from being combined
            ' with options that BackupTo and NumberOfThreads would otherwise report.
            If Me.radBackupToTsm.Checked Then
                'if tsm is selected then threading is disabled
                Me.radTsmBackup.Checked = True
                If radBackupNative.Checked Then radBackupVirtualDevice.Checked = True
                Me.numBackupThreads.Value = 1
                Me.numBackupThreads.Enabled = False
                Me.lblBackupThreads.Enabled = False
                radBackupNative.Enabled = False

                ' Management classes are loaded only when the list is empty, so going back to TSM
                ' later does not reload them.
                If Me.cmbTsmManagementClass.Items.Count < 1 Then
                    PopulateTsmManagementClass()
                End If
            Else
                ' Leaving TSM unlocks the thread count and native option, but the thread value
                ' stays at 1 until the user changes it.
                Me.numBackupThreads.Enabled = True
                Me.lblBackupThreads.Enabled = True
                radBackupNative.Enabled = True
            End If

            'if tsm backup is selected then DO NOT show expiration group
            Me.grpBackupExpiration.Enabled = Not Me.radBackupToTsm.Checked
            ' Expiration needs both a non-TSM destination and date/time in the name. TSM with
            ' date/time checked, for example, leaves the group disabled, so TTL reports 0.
            If Me.grpBackupExpiration.Enabled Then Me.grpBackupExpiration.Enabled = Me.chkIncludeDateAndTime.Checked
            ' Run last so it sees the enabled states just set above.
            VerifyManual()
            Exit Sub
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub btnBackupLocationBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackupLocationBrowse.Click
        Try
            Using objBrowse As New dlgBrowse
                ' Folders only are offered here, while the copy-location browser below also shows
                ' files.
                objBrowse.ShowFiles = False
                objBrowse.ShowDialog(Me)
                ' The path is taken only when the dialog was not cancelled; otherwise the current
                ' text stays unchanged.
                If objBrowse.Cancelled = False Then txtBackupLocation.Text = objBrowse.SelectedPath
            End Using
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

#Region " Expiration "
    Public ReadOnly Property TTL() As Integer
        Get
            ' Depends on the Enabled state set in radBackupLocation_CheckedChanged, so expiration
            ' days are sent only for non-TSM backups that include date/time in the name and have
            ' expiration checked; in all other cases the result is 0.
            If Me.grpBackupExpiration.Enabled Then
                If Me.chkExpiration.Checked = True Then Return CInt(Me.numExpiration.Value) Else Return 0
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Also handles the check box, so the day count and its label follow the check box whenever it
    ''' changes.
    ''' </summary>
    Private Sub numExpiration_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numExpiration.ValueChanged, chkExpiration.CheckedChanged
        Me.numExpiration.Enabled = Me.chkExpiration.Checked
        Me.lblExpireDays.Enabled = Me.chkExpiration.Checked
    End Sub
#End Region

#Region " Compression "
    Public ReadOnly Property CompressionLevel() As Integer
        Get
            ' The track bar value is used only for virtual-device backups with compression
            ' checked; native backups and unchecked compression report 0.
            If Me.radBackupVirtualDevice.Checked Then
                If Me.chkUseCompression.Checked = True Then
                    Return Me.trcCompressionLevel.Value
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    Private Sub chkUseCompression_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseCompression.CheckedChanged
        Me.lblCompressionLevelTitle.Enabled = Me.chkUseCompression.Checked
        Me.trcCompressionLevel.Enabled = Me.chkUseCompression.Checked
        Me.lblCompressionLevelFastest.Enabled = Me.chkUseCompression.Checked
        Me.lblCompressionLevelHighest.Enabled = Me.chkUseCompression.Checked
    End Sub
#End Region

#Region " Encryption "
    Public ReadOnly Property EncryptionKey() As String
        Get
            ' The entered key is trimmed and passed to the server's EncryptKey, and the returned
            ' value is what the rule stores, not the typed text. A blank key gives "", while a
            ' non-blank key that comes back empty raises an exception for the caller to handle.
            If Me.radBackupVirtualDevice.Checked Then
                If Me.chkUseEncryption.Checked Then
                    If Trim(Me.txtEncryptionKey.Text) <> "" Then
                        Dim strValue As String = EnterpriseModule.Servers.SqlManageServer.Extended.EncryptKey(Trim(Me.txtEncryptionKey.Text))
                        If strValue = "" Then Throw New Exception("Failed to retrieve encryption key value")
                        Return strValue
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        End Get
    End Property

    Private Sub txtEncryptionKey_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEncryptionKey.Enter
        ' Selecting all text on entry lets a re-typed key replace the old one rather than being
        ' appended to it.
        Me.txtEncryptionKey.SelectAll()
    End Sub

    Private Sub txtConfirmKey_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEncryptionKeyConfirm.Enter
        Me.txtEncryptionKeyConfirm.SelectAll()
    End Sub

    ''' <summary>
    ''' Shared by both key boxes and the encryption check box, so enabled states, strength and the
    ''' Next button are recomputed on every keystroke or toggle.
    ''' </summary>
    Private Sub txtEncryptionFile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEncryptionKeyConfirm.TextChanged, txtEncryptionKey.TextChanged, chkUseEncryption.CheckedChanged
        lblEncryptionKeyTitle.Enabled = Me.chkUseEncryption.Checked
        txtEncryptionKey.Enabled = Me.chkUseEncryption.Checked
        lblEncryptionKeyConfirmTitle.Enabled = Me.chkUseEncryption.Checked
        txtEncryptionKeyConfirm.Enabled = Me.chkUseEncryption.Checked
        lblEncryptionKeyStrengthTitle.Enabled = Me.chkUseEncryption.Checked
        ProgressBar_Encryption.Enabled = Me.chkUseEncryption.Checked
        lblEncryptionKeyStrength.Enabled = Me.chkUseEncryption.Checked

        'encryption ui setting
        ProgressBar_Encryption.Value = Trim(txtEncryptionKey.Text).Length * 8
        lblEncryptionKeyStrength.Text = CStr(Trim(txtEncryptionKey.Text).Length * 8) & " bit"
        ' With encryption on, Next stays disabled until the key is non-blank and matches the
        ' confirmation after trimming; with encryption off, Next is always enabled.
        If Me.chkUseEncryption.Checked Then
            If Trim(txtEncryptionKey.Text) = "" Then
                lblEncryptionKeyConfirmImage.Image = Nothing
                Me.ToolTip1.SetToolTip(lblConfirmIndication, "")
                btnNext.Enabled = False
            ElseIf Trim(txtEncryptionKey.Text) <> Trim(txtEncryptionKeyConfirm.Text) Then
                lblEncryptionKeyConfirmImage.Image = My.Resources.icon_error_small
                Me.ToolTip1.SetToolTip(lblConfirmIndication, "Encryption key is not confirmed")
                btnNext.Enabled = False
            Else
                lblEncryptionKeyConfirmImage.Image = My.Resources.icon_ok_small
                Me.ToolTip1.SetToolTip(lblConfirmIndication, "Encryption key is confirmed")
                btnNext.Enabled = True
            End If
        Else
            lblEncryptionKeyConfirmImage.Image = Nothing
            Me.ToolTip1.SetToolTip(lblConfirmIndication, "")
            btnNext.Enabled = True
        End If
    End Sub
#End Region

#Region " FTP Location "
    Public ReadOnly Property FtpLocation() As String
        Get
            If chkBackupLocationFtp.Checked Then
                ' Index 0 is the prompt entry that InitFtpCombo puts first, so leaving the prompt
                ' selected reports no FTP location.
                If cmbBackupLocationFtp.SelectedIndex = 0 Then Return "" Else Return Trim(CType(cmbBackupLocationFtp.SelectedItem, String))
            End If
            Return ""
        End Get
    End Property

    Private Sub InitFtpCombo()
        Try
            ' The list is rebuilt from scratch with the prompt first and then one entry per
            ' configured setting name, and the prompt is selected again. Any earlier choice is
            ' therefore cleared on each call.
            cmbBackupLocationFtp.Items.Clear()
            cmbBackupLocationFtp.Items.Add("-- SELECT AN FTP LOCATION --")
            For Each objSet As FtpSettings In EnterpriseModule.Servers.SqlManageServer.FtpSettings
                cmbBackupLocationFtp.Items.Add(objSet.SettingsName)
            Next
            cmbBackupLocationFtp.SelectedIndex = 0
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub btnBackupLocationFtpConfigure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackupLocationFtpConfigure.Click
        Try
            Using objResult As New frmServerSettings("FTP Settings & Locations")
                objResult.ShowDialog(Me)
            End Using
            ' The combo is reloaded after the settings dialog closes so that FTP locations added
            ' or removed there appear. The previous selection is reset to the prompt.
            InitFtpCombo()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub chkBackupLocationFtp_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBackupLocationFtp.CheckStateChanged
        Try
            cmbBackupLocationFtp.Enabled = chkBackupLocationFtp.Checked
            btnBackupLocationFtpConfigure.Enabled = chkBackupLocationFtp.Checked
            ' Toggling the check box also rebuilds the list, so turning FTP on always starts from
            ' the prompt entry.
            InitFtpCombo()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Public ReadOnly Property CopyLocation() As String
        Get
            ' The trimmed copy path is returned only while the copy check box is ticked; otherwise
            ' "".
            If chkBackupLocationCopy.Checked Then Return Trim(txtBackupLocationCopy.Text) Else Return ""
        End Get
    End Property

    Private Sub chkBackupLocationCopy_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBackupLocationCopy.CheckedChanged
        txtBackupLocationCopy.Enabled = chkBackupLocationCopy.Checked
        btnBackupLocationCopyBrowse.Enabled = chkBackupLocationCopy.Checked
    End Sub

    Private Sub btnBackupLocationCopyBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackupLocationCopyBrowse.Click
        Try
            Using objBrowse As New dlgBrowse
                objBrowse.ShowFiles = True
                objBrowse.ShowDialog(Me)
                If objBrowse.Cancelled = False Then txtBackupLocationCopy.Text = objBrowse.SelectedPath
            End Using
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

End Class
