' Collects the options for a database backup in a tabbed wizard form: where to write it, an
' optional copy folder and FTP target, and whether to use a native, virtual device or TSM backup.
' It also gathers compression, thread count, encryption and expiration. The Settings property
' rebuilds one shared settings object from the current control state on every read. The summary
' tab, the form title and the batch file generator all read it. Change handlers keep dependent
' controls enabled or disabled, and ValidAll runs both tab validators to gate the Finish button.
' The constructor restores the compression and expiration choices from My.Settings, FormClosing
' saves them back, and the TSM option is enabled only when management classes could be listed.
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro
Public Class ezmsBackupDatabaseWizard
#Region "EZMS_ Properties"
    ''' <summary>
    ''' Every read of Settings returns this same instance after overwriting its fields, so a
    ''' reference taken earlier reflects whatever a later read wrote;
    ''' radBackupNativeVDI_CheckedChanged also writes BackupTo here.
    ''' </summary>
    Dim m_objBackupSettings As DatabaseBASE.DatabaseBackupSettings = New DatabaseBASE.DatabaseBackupSettings

    ''' <summary>
    ''' Rebuilds the shared settings object from the controls on every read, and may encrypt the key
    ''' each time. Destination, CopyTo and FTPSettings are empty while their option is off. Any
    ''' exception, including an empty encrypted key, makes the getter return Nothing.
    ''' </summary>
    Public ReadOnly Property Settings() As BelvoNor.Engine.Base.DatabaseBASE.DatabaseBackupSettings
        Get
            Try
                'Backup To
                m_objBackupSettings.Destination = If(radBackupLocationManual.Checked, txtBackupLocation.Text, "")

                'Copy To
                m_objBackupSettings.CopyTo = If(chkBackupLocationCopy.Checked, txtBackupLocationCopy.Text, "")

                'Send To
                m_objBackupSettings.FTPSettings = If(chkBackupLocationFtp.Checked, cmbBackupLocationFtp.Text, "")

                'physical file
                If radBackupLocationDefault.Checked Or radBackupLocationManual.Checked Then
                    ' Reading the property has a UI side effect: whenever a file location radio is
                    ' checked, the TSM options group is hidden.
                    grpTsmOptions.Visible = False
                    ' If neither the native nor the virtual device radio is checked, BackupTo
                    ' keeps the value left by an earlier read or handler.
                    If radBackupNative.Checked Then
                        m_objBackupSettings.BackupTo = DatabaseBASE.BackupToEnum.NativeSQL
                    ElseIf radBackupVirtualDevice.Checked Then
                        m_objBackupSettings.BackupTo = DatabaseBASE.BackupToEnum.VirtualDeviceDisk
                    End If
                ElseIf radTsmBackup.Checked Then
                    ' radTsmBackup is the TSM mode radio, distinct from radBackupToTsm; when no
                    ' file location radio is checked, any state other than radTsmBackup yields
                    ' TsmArchive.
                    m_objBackupSettings.BackupTo = DatabaseBASE.BackupToEnum.TsmBackup
                Else
                    m_objBackupSettings.BackupTo = DatabaseBASE.BackupToEnum.TsmArchive
                End If

                'Advance Options
                Select Case m_objBackupSettings.BackupTo
                    ' Native backups clear only compression and the key; NumberOfThreads,
                    ' TsmManagementClass and EncryptionBIT keep whatever an earlier read stored.
                    Case DatabaseBASE.BackupToEnum.NativeSQL
                        m_objBackupSettings.CompressionLevel = Nothing
                        m_objBackupSettings.EncryptionKey = ""

                    Case DatabaseBASE.BackupToEnum.VirtualDeviceDisk
                        'Choose compression
                        If chkUseCompression.Checked Then
                            ' The trackbar position is used directly as the compression level; the
                            ' same value is persisted on close and restored by the constructor.
                            m_objBackupSettings.CompressionLevel = trcCompressionLevel.Value
                        Else
                            m_objBackupSettings.CompressionLevel = Nothing
                        End If

                        'Backup threads
                        m_objBackupSettings.NumberOfThreads = numBackupThreads.Value

                        'Encryption
                        If chkUseEncryption.Checked = True Then
                            ' The key is trimmed before encryption, matching the trimmed
                            ' comparison in the validators, and the SQL manage server's
                            ' Extended.EncryptKey produces the stored value; an empty result is
                            ' turned into an exception so the getter yields Nothing.
                            Dim strEncryptedKey As String = CType(Servers.SqlManageServer, SQLServerBASE).Extended.EncryptKey(Trim(txtEncryptionKey.Text))
                            If strEncryptedKey = "" Then Throw New System.Exception("Failed to retrieve encryption key value")
                            m_objBackupSettings.EncryptionKey = strEncryptedKey
                            ' The bit strength is taken from the label text written in
                            ' txtEncryptionKey_TextChanged, e.g. a 16 character key gives "128
                            ' bit".
                            m_objBackupSettings.EncryptionBIT = lblEncryptionKeyStrength.Text
                        Else
                            m_objBackupSettings.EncryptionKey = ""
                        End If

                    ' Both TSM modes follow the virtual device branch, except that the thread
                    ' count is fixed at 1 and the chosen management class name is copied in.
                    Case DatabaseBASE.BackupToEnum.TsmBackup, DatabaseBASE.BackupToEnum.TsmArchive
                        'Choose compression
                        If chkUseCompression.Checked Then
                            m_objBackupSettings.CompressionLevel = trcCompressionLevel.Value
                        Else
                            m_objBackupSettings.CompressionLevel = Nothing
                        End If

                        'Backup threads
                        m_objBackupSettings.NumberOfThreads = 1

                        'Encryption
                        If chkUseEncryption.Checked = True Then
                            Dim strEncryptedKey As String = CType(Servers.SqlManageServer, SQLServerBASE).Extended.EncryptKey(Trim(txtEncryptionKey.Text))
                            If strEncryptedKey = "" Then Throw New System.Exception("Failed to retrieve encryption key value")
                            m_objBackupSettings.EncryptionKey = strEncryptedKey
                            m_objBackupSettings.EncryptionBIT = lblEncryptionKeyStrength.Text
                        Else
                            m_objBackupSettings.EncryptionKey = ""
                        End If

                        'TSM ManagementClass
                        m_objBackupSettings.TsmManagementClass = cmbTsmManagementClass.Text.ToString

                End Select

                'Expiration
                If (grpBackupExpiration.Enabled = False) Then
                    ' The group is disabled when TSM is chosen or when date and time are not
                    ' included in the name, so expiration is dropped then even if its checkbox is
                    ' still ticked.
                    m_objBackupSettings.Expiration = Nothing
                Else
                    If chkExpiration.Checked Then
                        ' Expiration is the day count from the numeric control;
                        ' ValidateTabBackupOptions rejects values below 1 when the checkbox is on.
                        m_objBackupSettings.Expiration = numExpiration.Value
                    Else
                        m_objBackupSettings.Expiration = Nothing
                    End If
                End If

                'Block size, buffer count & max transfer size
                m_objBackupSettings.BlockSize = AdvancedBackupOptions.BlockSize
                ' These come from the lazily created advanced options dialog, so if it was never
                ' opened the values are whatever that form holds by default.
                m_objBackupSettings.BufferCount = AdvancedBackupOptions.BufferCount
                m_objBackupSettings.MaxTransferSize = AdvancedBackupOptions.MaxTransferSize

                'Backup description
                m_objBackupSettings.BackupDescription = txtDescription.Text
                m_objBackupSettings.IncludeDateAndTimeValuesInName = chkIncludeDateAndTime.Checked

                'Set settings result
                Return m_objBackupSettings

            Catch ex As Exception
                ' Callers such as the summary tab and the batch file generator dereference the
                ' result directly, so a Nothing here surfaces as an exception in their own Catch
                ' blocks.
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Created on first use and kept for the life of the wizard, so values entered in the dialog
    ''' survive reopening it and are the ones every Settings read copies.
    ''' </summary>
    Private ReadOnly Property AdvancedBackupOptions() As ezmsAdvancedBackupOptions
        Get
            If m_objAdvancedBackupOptions Is Nothing Then m_objAdvancedBackupOptions = New ezmsAdvancedBackupOptions
            Return m_objAdvancedBackupOptions
        End Get
    End Property
    ''' <summary>
    ''' Backing field for AdvancedBackupOptions; it stays Nothing until that property is first read.
    ''' </summary>
    Private m_objAdvancedBackupOptions As ezmsAdvancedBackupOptions
#End Region

#Region "EZMS_ Methodes & Events"

#Region "Backup To Additional Location"
    ''' <summary>
    ''' The copy folder and its browse button are usable only while the copy option is checked.
    ''' </summary>
    Private Sub chkBackupLocationCopy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBackupLocationCopy.CheckedChanged
        txtBackupLocationCopy.Enabled = chkBackupLocationCopy.Checked
        btnBackupLocationCopyBrowse.Enabled = chkBackupLocationCopy.Checked
    End Sub
    ''' <summary>
    ''' The FTP target list and its configure button follow the FTP checkbox the same way.
    ''' </summary>
    Private Sub chkBackupLocationFtp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBackupLocationFtp.CheckedChanged
        cmbBackupLocationFtp.Enabled = chkBackupLocationFtp.Checked
        btnBackupLocationFtpConfigure.Enabled = chkBackupLocationFtp.Checked
    End Sub
#End Region

    ''' <summary>
    ''' Shared handler for both location radios, the date/time checkbox and the TSM radio, so the
    ''' location, expiration and thread controls are recomputed after any of them changes.
    ''' </summary>
    Private Sub radBackupLocationManual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBackupLocationManual.CheckedChanged, radBackupLocationDefault.CheckedChanged, chkIncludeDateAndTime.CheckedChanged, radBackupToTsm.CheckedChanged
        txtBackupLocation.Enabled = radBackupLocationManual.Checked
        lnkEditDefaultLocation.Enabled = radBackupLocationDefault.Checked
        btnBackupLocationBrowse.Enabled = radBackupLocationManual.Checked

        ' The TSM options group is shown only while the TSM destination is chosen.
        grpTsmOptions.Visible = radBackupToTsm.Checked
        'Expiration
        grpBackupExpiration.Enabled = radBackupToTsm.Checked = False
        ' Expiration is enabled only when TSM is off and the date and time are included in the
        ' file name; e.g. TSM off with the date/time box cleared leaves the group disabled,
        ' matching the tooltip's note that expiration cannot be used then.
        If grpBackupExpiration.Enabled Then grpBackupExpiration.Enabled = chkIncludeDateAndTime.Checked = True

        'Advanced Options
        numBackupThreads.Enabled = radBackupToTsm.Checked = False
        ' The thread count and the native option are disabled under TSM; radBackupToTsm_Click also
        ' moves a native selection to virtual device and sets threads to 1.
        lblBackupThreads.Enabled = radBackupToTsm.Checked = False
        radBackupNative.Enabled = radBackupToTsm.Checked = False

    End Sub

    ''' <summary>
    ''' Opens the browse dialog in folder-only mode, starting at the first selected tree item when
    ''' there is one.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackupLocationBrowse.Click
        Try
            Dim objBrowseFrm As New dlgBrowse
            objBrowseFrm.ShowFiles = False
            If GlobalTreeServer.SelectedItems.Count > 0 Then objBrowseFrm.SelectedTreeItem = GlobalTreeServer.SelectedItems.Item(0)
            objBrowseFrm.ShowDialog(Me)

            ' A cancelled dialog leaves the current location text unchanged.
            If objBrowseFrm.Cancelled = False Then
                txtBackupLocation.Text = objBrowseFrm.SelectedPath
            End If
        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Same folder browse as the main location, but the result goes into the copy location box.
    ''' </summary>
    Private Sub btnBackupLocationCopyBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackupLocationCopyBrowse.Click
        Try
            Dim objBrowseFrm As New dlgBrowse
            objBrowseFrm.ShowFiles = False
            If GlobalTreeServer.SelectedItems.Count > 0 Then objBrowseFrm.SelectedTreeItem = GlobalTreeServer.SelectedItems.Item(0)
            objBrowseFrm.ShowDialog(Me)

            If objBrowseFrm.Cancelled = False Then
                txtBackupLocationCopy.Text = objBrowseFrm.SelectedPath
            End If
        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the FTP list with the names of the manage server's FTP settings and selects the first,
    ''' so ValidateTabBackupLocation has a SelectedItem whenever entries exist; with none,
    ''' SelectedItem stays Nothing.
    ''' </summary>
    Private Sub InitFtpCombo()
        Try
            cmbBackupLocationFtp.Items.Clear()
            Dim objFtpSettings As FtpSettings
            For Each objFtpSettings In Servers.SqlManageServer.FtpSettings
                cmbBackupLocationFtp.Items.Add(objFtpSettings.SettingsName)
            Next
            If cmbBackupLocationFtp.Items.Count > 0 Then
                cmbBackupLocationFtp.SelectedIndex = 0
            End If
        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the server settings on the FTP page, then rebuilds the list so entries added or
    ''' removed there show up at once.
    ''' </summary>
    Private Sub btnBackupLocationFtpConfigure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackupLocationFtpConfigure.Click
        Try
            Dim frmServerSettings As New frmServerSettings("FTP Settings & Locations")
            frmServerSettings.ShowDialog(Me)
            InitFtpCombo()
        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the compression and expiration choices so the constructor can restore them the next
    ''' time the wizard opens.
    ''' </summary>
    Private Sub ezmsBackupDatabaseWizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            My.Settings.BackupImmediateSettingsCompressionLevel = trcCompressionLevel.Value
            My.Settings.BackupImmediateSettingsUseCompression = chkUseCompression.Checked
            My.Settings.BackupImmediateSettingsExpirationDays = numExpiration.Value
            My.Settings.BackupImmediateSettingsUseExpiration = chkExpiration.Checked
            My.Settings.Save()

        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Reading Settings here runs the whole getter against the initial control state; if it returns
    ''' Nothing, the Type access throws and the Catch logs it, leaving the title unset.
    ''' </summary>
    Private Sub ezmsBackupDatabaseWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            InitFtpCombo()
            Me.Title = SettingsObject.EnumDescription(Settings.Type) + " wizard"
        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub chkUseCompression_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseCompression.CheckedChanged
        trcCompressionLevel.Enabled = chkUseCompression.Checked
        lblCompressionLevelFastest.Enabled = chkUseCompression.Checked
        lblCompressionLevelHighest.Enabled = chkUseCompression.Checked
        lblCompressionLevelTitle.Enabled = chkUseCompression.Checked
    End Sub

    ''' <summary>
    ''' Handles both the native and virtual device radios; LockWindowUpdate holds window repaints
    ''' while many controls toggle, and the Finally releases it with IntPtr.Zero even when an error
    ''' occurs.
    ''' </summary>
    Private Sub radBackupNativeVDI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBackupNative.CheckedChanged, radBackupVirtualDevice.CheckedChanged

        Try
            LockWindowUpdate(Me.Handle)

            'Enable/disable options according to the native backup option selection
            Dim objControl As Control
            For Each objControl In TabBackup.Controls
                ' Controls on the backup tab whose Tag is "NativeDisabled" are disabled while the
                ' native option is selected and re-enabled otherwise.
                If objControl.Tag = "NativeDisabled" Then objControl.Enabled = (radBackupNative.Checked = False)
            Next

            ' Virtual device options are usable only with the virtual device radio.
            grpVirtualDeviceOptions.Enabled = radBackupVirtualDevice.Checked

            'Set settings
            If radBackupNative.Checked Then
                m_objBackupSettings.BackupTo = DatabaseBASE.BackupToEnum.NativeSQL
            ElseIf radBackupLocationManual.Checked Then
                m_objBackupSettings.BackupTo = DatabaseBASE.BackupToEnum.VirtualDeviceDisk
            End If

            If radTsmBackup.Checked Then
                m_objBackupSettings.BackupTo = DatabaseBASE.BackupToEnum.TsmBackup
            Else
                m_objBackupSettings.BackupTo = DatabaseBASE.BackupToEnum.TsmArchive
            End If

        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            LockWindowUpdate(IntPtr.Zero)
        End Try
    End Sub
    ''' <summary>
    ''' Handles the key, the confirm box and the encryption checkbox; the first assignment to
    ''' btnNext is then overwritten by the branch below, which compares trimmed text.
    ''' </summary>
    Private Sub txtEncryptionKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEncryptionKey.TextChanged, txtEncryptionKeyConfirm.TextChanged, chkUseEncryption.CheckedChanged
        Try
            btnNext.Enabled = (chkUseEncryption.Checked = False) Or ((txtEncryptionKey.Text <> "") And (txtEncryptionKey.Text = txtEncryptionKeyConfirm.Text))

            'Update encryption bit
            ProgressBar_Encryption.Value = txtEncryptionKey.Text.Length * 8
            lblEncryptionKeyStrength.Text = CStr(Trim(txtEncryptionKey.Text).Length * 8) + " bit"

            'Validating input and confirmation values
            If chkUseEncryption.Checked Then
                ' An empty or blank key clears the indicator icon and tooltip and keeps Next
                ' disabled.
                If Trim(txtEncryptionKey.Text) = "" Then
                    lblEncryptionKeyConfirmImage.Image = Nothing
                    ToolTip1.SetToolTip(lblConfirmIndication, "")
                    btnNext.Enabled = False
                    ProgressBar_Encryption.Enabled = True

                ElseIf Trim(txtEncryptionKey.Text) <> Trim(txtEncryptionKeyConfirm.Text) Then
                    ' A mismatch against the trimmed confirmation shows the error icon and blocks
                    ' Next.
                    lblEncryptionKeyConfirmImage.Image = My.Resources.icon_error_small
                    ToolTip1.SetToolTip(lblConfirmIndication, "Encryption key is not confirmed")
                    btnNext.Enabled = False
                Else
                    lblEncryptionKeyConfirmImage.Image = My.Resources.icon_ok_small
                    btnNext.Enabled = True
                    ToolTip1.SetToolTip(lblConfirmIndication, "Encryption key is confirmed")
                End If
            Else
                ' With encryption off, Next is always allowed and the indicator is cleared.
                lblEncryptionKeyConfirmImage.Image = Nothing
                ToolTip1.SetToolTip(lblConfirmIndication, "")
                btnNext.Enabled = True
                ProgressBar_Encryption.Enabled = False
            End If

            'Update indication 
            lblConfirmIndication.Refresh()
        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Several handlers respond to this same event and each writes btnNext.Enabled; this one
    ''' compares the untrimmed texts.
    ''' </summary>
    Private Sub txtEncryptionKeyConfirm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEncryptionKeyConfirm.TextChanged
        btnNext.Enabled = (chkUseEncryption.Checked = False) Or ((txtEncryptionKey.Text <> "") And (txtEncryptionKey.Text = txtEncryptionKeyConfirm.Text))
    End Sub
    ''' <summary>
    ''' Recomputes Next with the untrimmed comparison, then enables or disables every key input and
    ''' indicator to match the checkbox.
    ''' </summary>
    Private Sub chkUseEncryption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseEncryption.CheckedChanged
        'Update next button status (can_press/hidden)
        btnNext.Enabled = (chkUseEncryption.Checked = False) Or ((txtEncryptionKey.Text <> "") And (txtEncryptionKey.Text = txtEncryptionKeyConfirm.Text))

        'Enable/disable objects
        lblEncryptionKeyConfirmImage.Enabled = chkUseEncryption.Checked
        lblEncryptionKeyStrength.Enabled = chkUseEncryption.Checked
        lblEncryptionKeyTitle.Enabled = chkUseEncryption.Checked
        lblEncryptionKeyStrength.Enabled = chkUseEncryption.Checked
        txtEncryptionKey.Enabled = chkUseEncryption.Checked
        txtEncryptionKeyConfirm.Enabled = chkUseEncryption.Checked
        ProgressBar_Encryption.Enabled = chkUseEncryption.Checked
    End Sub
    ''' <summary>
    ''' Only the summary tab, index 2, is handled; its page is rebuilt from a fresh Settings read
    ''' each time it is selected, so it always reflects the current controls.
    ''' </summary>
    Private Sub tabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabControl1.SelectedIndexChanged
        Try
            Dim intTabIndex As Integer = Me.tabControl1.SelectedIndex

            Select Case intTabIndex
                Case 2 'Summary

                    'Fill up summary with information about the selected report
                    Dim objStringBuilder As New System.Text.StringBuilder
                    objStringBuilder.AppendLine("<body style='font-family:Tahoma; font-size: 8pt; cursor: default;'>")
                    objStringBuilder.AppendLine("<table border=0 width='100%' height='100%'>")
                    objStringBuilder.AppendLine("<tr>")
                    ' The HTML from Settings is inserted as is. If the getter returned Nothing, this
                    ' line throws and the Catch below logs and shows it.
                    objStringBuilder.AppendLine("<td>" + Settings.ToStringHTML + "</td>")
                    objStringBuilder.AppendLine("</tr>")
                    objStringBuilder.AppendLine("<tr><td>")
                    objStringBuilder.AppendLine("<hr />")
                    ' The href "GenerateBatchFile" is the Url that HtmlWindow1_LinkClicked matches
                    ' to start the batch file export.
                    objStringBuilder.AppendLine("<a id='GenerateBatchFile' href='GenerateBatchFile'>Click here to generate remote backup batch file...</a>")
                    objStringBuilder.AppendLine("<br /><font color='#736F6E'>(This batch file will includes all parameters specified, and can be used for executing the backup command from a remote machine)</font>")
                    objStringBuilder.AppendLine("<hr />")
                    objStringBuilder.AppendLine("</td></tr>")
                    objStringBuilder.AppendLine("<tr>")
                    objStringBuilder.AppendLine("<td valign='bottom'><FONT COLOR='#736F6E'>Click the ""Finish"" button to perform the operation with the above settings</font></td>")
                    objStringBuilder.AppendLine("</tr>")
                    objStringBuilder.AppendLine("</table>")
                    objStringBuilder.AppendLine("</body>")

                    'Set the HTML string to the HTML control
                    HtmlWindow1.Text = objStringBuilder.ToString()

            End Select
        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub


    Private Sub chkExpiration_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExpiration.CheckedChanged
        numExpiration.Enabled = chkExpiration.Checked
        lblExpireDays.Enabled = chkExpiration.Checked
    End Sub

    ''' <summary>
    ''' Runs on most input changes: it resets the tab colours, then lets the validators recolour any
    ''' failing tab and decide whether Finish is enabled.
    ''' </summary>
    Private Sub ValidAll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEncryptionKey.TextChanged, txtEncryptionKeyConfirm.TextChanged, cmbTsmManagementClass.TextChanged, txtBackupLocationCopy.TextChanged _
        , chkUseEncryption.CheckedChanged, chkBackupLocationCopy.CheckedChanged, txtBackupLocation.TextChanged, chkBackupLocationFtp.CheckedChanged, cmbBackupLocationFtp.SelectedIndexChanged, radBackupLocationManual.CheckedChanged

        Try

            'Color tab as error or not
            ChangeToolStripColorToDefualt("TabLocation")
            ChangeToolStripColorToDefualt("TabBackup")
            ChangeToolStripColorToDefualt("TabSummary")
            btnFinish.Enabled = True

            Me.SuspendLayout()

            ' The non-short-circuit And runs both validators even when the first fails, so each
            ' tab gets its colour and the key indicator is always refreshed.
            If ValidateTabBackupLocation() And ValidateTabBackupOptions() Then
                btnFinish.Enabled = True
            Else
                btnFinish.Enabled = False

            End If
        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally
            Me.ResumeLayout()
        End Try

    End Sub

#Region "Validate & color"
    ''' <summary>
    ''' Each failed check throws only to reach the Catch, which colours the location tab and returns
    ''' False.
    ''' </summary>
    Private Function ValidateTabBackupLocation() As Boolean
        Try
            If radBackupLocationManual.Checked AndAlso Trim(txtBackupLocation.Text) = "" Then Throw New System.Exception("Invalid manual location")

            If chkBackupLocationCopy.Checked AndAlso Trim(txtBackupLocationCopy.Text) = "" Then Throw New System.Exception("Invalid copy location")
            ' When FTP is on but nothing is selected, SelectedItem is Nothing and the resulting
            ' exception ends in the same Catch as an empty name.
            If chkBackupLocationFtp.Checked AndAlso Trim(cmbBackupLocationFtp.SelectedItem.ToString) = "" Then Throw New System.Exception("Invalid ftp location")
            Return True
        Catch ex As Exception
            ChangeToolStripColor("TabLocation")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Key checks here set the icon on lblConfirmIndication, while txtEncryptionKey_TextChanged
    ''' sets lblEncryptionKeyConfirmImage; both compare trimmed text.
    ''' </summary>
    Private Function ValidateTabBackupOptions() As Boolean
        Try
            If Me.chkUseEncryption.Checked Then
                'Clear encryption bit display label if using encryption
                If Trim(txtEncryptionKey.Text) = "" Then
                    lblConfirmIndication.Image = Nothing
                    ToolTip1.SetToolTip(lblConfirmIndication, "")
                    Throw New System.Exception("Invalid encryption key")

                ElseIf Trim(txtEncryptionKey.Text) <> Trim(txtEncryptionKeyConfirm.Text) Then
                    lblConfirmIndication.Image = My.Resources.icon_error_small
                    ToolTip1.SetToolTip(lblConfirmIndication, "Encryption key is not confirmed")
                    Throw New System.Exception("Invalid encription key validation")
                Else
                    lblConfirmIndication.Image = My.Resources.icon_ok_small
                    ToolTip1.SetToolTip(lblConfirmIndication, "Encryption key is confirmed")
                End If
            End If

            ' At least one backup thread is required; a TSM choice forces the value to 1, which
            ' passes.
            If Me.numBackupThreads.Value < 1 Then Throw New System.Exception("Invalid thread count")

            'expiration days
            If chkExpiration.Checked AndAlso Me.numExpiration.Value < 1 Then Throw New System.Exception("Invalid expiration days")

            'tsm management class
            If radBackupToTsm.Checked AndAlso Trim(Me.cmbTsmManagementClass.Text) = "" Then Throw New System.Exception("Invalid TSM management class")

            ' Reached only when every enabled option is valid; any throw above goes to the Catch,
            ' which colours the options tab.
            Return True
        Catch ex As Exception
            ChangeToolStripColor("tabAdvancedOptions")
            Return False
        End Try
    End Function
#End Region
#End Region

    ''' <summary>
    ''' Restores saved choices after InitializeComponent, since the controls do not exist before it
    ''' runs.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' If restoring fails, for instance a stored value outside a control's range, the error is
        ' logged and the remaining assignments are skipped.
        Try
            'Restore default settings
            chkUseCompression.Checked = My.Settings.BackupImmediateSettingsUseCompression
            trcCompressionLevel.Value = My.Settings.BackupImmediateSettingsCompressionLevel
            chkExpiration.Checked = My.Settings.BackupImmediateSettingsUseExpiration
            numExpiration.Value = My.Settings.BackupImmediateSettingsExpirationDays
        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try


        ' Called directly because setting Checked to its current value raises no CheckedChanged,
        ' which would leave the dependent controls out of step with the restored state.
        chkUseCompression_CheckedChanged(Me, Nothing)
        chkExpiration_CheckedChanged(Me, Nothing)
        ' The TSM destination is offered only when at least one management class name was found.
        radBackupToTsm.Enabled = PopulateTsmManagementClass()

    End Sub
    ''' <summary>
    ''' Shows the single lazily created options dialog, so its values persist between openings and
    ''' feed every Settings read.
    ''' </summary>
    Private Sub btnAdvancedOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdvancedOptions.Click
        Try
            AdvancedBackupOptions.ShowDialog(Me)
        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the management class list and returns whether it has any entries; any exception
    ''' returns False, which disables the TSM option.
    ''' </summary>
    Private Function PopulateTsmManagementClass() As Boolean
        Try
            'Clear combo
            cmbTsmManagementClass.Items.Clear()

            'Populate all server names selected
            Dim objServersCollection As New Collection
            ' The Collection is keyed by server name, so each server is added once even when
            ' several of its databases are selected.
            For Each objTreeSelection As TreeSelection In GlobalTreeServer.SelectedItems
                If objServersCollection.Contains(objTreeSelection.ServerName) = False Then objServersCollection.Add(objTreeSelection.ServerName, objTreeSelection.ServerName)
            Next

            For Each strServerName As String In objServersCollection
                ' Servers without TSM settings are skipped.
                If Servers(strServerName).TsmSettings.HasSettings = False Then Continue For
                For Each objManagementClass As TsmManagementClass In Servers(strServerName).TsmSettings.ManagementClass
                    cmbTsmManagementClass.Items.Add(objManagementClass.Name)
                Next
                ' Exit For stops after the first server that has TSM settings, so only that
                ' server's classes are listed.
                Exit For
            Next

            'Set default item if found
            If cmbTsmManagementClass.Items.Count > 0 Then
                ' "STANDARD" is preferred when present; otherwise the first class is selected, so
                ' the list never starts empty when it has items.
                If cmbTsmManagementClass.Items.Contains("STANDARD") Then
                    cmbTsmManagementClass.SelectedItem = "STANDARD"
                Else
                    cmbTsmManagementClass.SelectedIndex = 0
                End If
            Else
                'Return false, no items found
                Return False
            End If

            'return true
            Return True

        Catch ex As Exception
            'return false
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Choosing TSM defaults the mode to radTsmBackup and moves a native selection to virtual
    ''' device, since native is disabled under TSM; threads are set to 1 to match what the getter
    ''' stores for TSM.
    ''' </summary>
    Private Sub radBackupToTsm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBackupToTsm.Click
        Try
            'if selected
            If radBackupToTsm.Checked Then

                'Set the tsm option
                radTsmBackup.Checked = True

                'If native was selected, set VSS automatically
                If radBackupNative.Checked Then radBackupVirtualDevice.Checked = True

                'tsm force 1 backup thread
                numBackupThreads.Value = 1
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub HtmlWindow1_LinkClicked(ByVal sender As Object, ByVal args As HTMLayout.LinkClickedEventArgs) Handles HtmlWindow1.LinkClicked
        ' The handler acts only when args.Sinking is set, so the action runs in just that phase of
        ' the click.
        If Not args.Sinking Then Return

        Try
            'checks which action to execute
            Select Case args.Url
                Case "GenerateBatchFile"
                    'User wishes to generate a backup batch file to run on a remote machine

                    'create save file dialog
                    Dim objSaveFileDialog As New SaveFileDialog
                    objSaveFileDialog.DefaultExt = ".bat"
                    objSaveFileDialog.Filter = "Command Batch File|*.bat"
                    objSaveFileDialog.InitialDirectory = System.Environment.CurrentDirectory.ToString
                    ' The save dialog starts in the process's current directory with a default
                    ' file name and a .bat filter.
                    objSaveFileDialog.FileName = "BelvoNorPro_RemoteBackup"

                    If objSaveFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        Dim objStreamWriter As System.IO.StreamWriter = Nothing
                        Try
                            Dim objStringBuilder As New System.Text.StringBuilder
                            Dim objHeaderStringBuilder As New System.Text.StringBuilder
                            Dim blnSqlAuth As Boolean = False

                            'Begin creating combined file with header
                            objHeaderStringBuilder.AppendLine("@ECHO OFF")
                            objHeaderStringBuilder.AppendLine("REM '' -----------------------------")
                            objHeaderStringBuilder.AppendLine("REM '' EXECUTE REMOTE BACKUP COMMAND")
                            objHeaderStringBuilder.AppendLine("REM '' -----------------------------")
                            objHeaderStringBuilder.AppendLine("REM '' This batch file was generated using BelvoNor Pro on " & Now.ToString)
                            objHeaderStringBuilder.AppendLine("REM '' -----------------------------")
                            ' One osql command is built per selected tree item that is a database;
                            ' other selection types add no line.
                            For Each objTreeSelection As TreeSelection In GlobalTreeServer.SelectedItems

                                'Creeate a batch for each server/database as needed
                                Dim strFileLine As String = ""

                                'make sure selected item is database 
                                If objTreeSelection.SelectionType = TreeSelection.TreeSelectionTypeEnum.Database Then
                                    ' Create batch
                                    If CType(Servers.Item(objTreeSelection.ServerName), SQLServerBASE).SqlAuthentication Then
                                        blnSqlAuth = True
                                        ' For SQL authenticated servers the user name and password
                                        ' are passed with -U and -P and blnSqlAuth triggers the
                                        ' notice below; single quotes in the name, location and
                                        ' class are doubled to fit the N'...' literals, a level of
                                        ' Nothing converts to 0 so @COMPRESS becomes 0, and -b
                                        ' makes osql return an error level when the command fails.
                                        strFileLine = "osql.exe -S" + Chr(34) + objTreeSelection.ServerName + Chr(34) + " -U" + Chr(34) + CType(Servers.Item(objTreeSelection.ServerName), SQLServerBASE).UserName.ToString + Chr(34) + " -P" + Chr(34) + CType(Servers.Item(objTreeSelection.ServerName), SQLServerBASE).UserPassword.ToString + Chr(34) + " -b -Q" + Chr(34) + "EXEC [sqlmanage]..[EP_VDI_BACKUP] @DATABASE_NAME = N'" + objTreeSelection.DatabaseName.ToString.Replace("'", "''") + "', @BACKUP_TYPE = N'" + Settings.Type.ToString + "', @LOCATION = N'" + Settings.Destination.ToString().Replace("'", "''") + "', @COMPRESS = " + CStr(SQLManageModule.BooleanToBit(Settings.CompressionLevel > 0)) + ", @TTL = " + CType(Settings.Expiration, Integer).ToString + ", @COMPRESSION_LEVEL = " + CType(Settings.CompressionLevel, Integer).ToString + ", @USR_BLOCKSIZE = " + AdvancedBackupOptions.BlockSize.ToString + ", @USR_BUFFERCOUNT = " + AdvancedBackupOptions.BufferCount.ToString + ", @USR_MAXTRANSFERSIZE = " + AdvancedBackupOptions.MaxTransferSize.ToString + ", @BACKUP_TO = " + CType(Settings.BackupTo, Integer).ToString + ", @THREADS = " & Settings.NumberOfThreads.ToString & ", @TSMCLASS = N" & "'" & Replace(Me.Settings.TsmManagementClass, "'", "''") & "'" & ", @INCLUDE_TIMESTAMP_IN_FILENAME = " & SQLManageModule.BooleanToBit(Settings.IncludeDateAndTimeValuesInName) & Chr(34)
                                    Else
                                        ' Other servers use -E for Windows authentication; the
                                        ' rest of the command is built the same way as the SQL
                                        ' authentication line.
                                        strFileLine = "osql.exe -S" + Chr(34) + objTreeSelection.ServerName + Chr(34) + " -E -b -Q" + Chr(34) + "EXEC [sqlmanage]..[EP_VDI_BACKUP] @DATABASE_NAME = N'" + objTreeSelection.DatabaseName.ToString.Replace("'", "''") + "', @BACKUP_TYPE = N'" + Settings.Type.ToString + "', @LOCATION = N'" + Settings.Destination.ToString().Replace("'", "''") + "', @COMPRESS = " + CStr(SQLManageModule.BooleanToBit(Settings.CompressionLevel > 0)) + ", @TTL = " + CType(Settings.Expiration, Integer).ToString + ", @COMPRESSION_LEVEL = " + CType(Settings.CompressionLevel, Integer).ToString + ", @USR_BLOCKSIZE = " + AdvancedBackupOptions.BlockSize.ToString + ", @USR_BUFFERCOUNT = " + AdvancedBackupOptions.BufferCount.ToString + ", @USR_MAXTRANSFERSIZE = " + AdvancedBackupOptions.MaxTransferSize.ToString + ", @BACKUP_TO = " + CType(Settings.BackupTo, Integer).ToString + ", @THREADS = " & Settings.NumberOfThreads.ToString & ", @TSMCLASS = N" & "'" & Replace(Me.Settings.TsmManagementClass.ToString, "'", "''") & "'" & ", @INCLUDE_TIMESTAMP_IN_FILENAME = " & SQLManageModule.BooleanToBit(Settings.IncludeDateAndTimeValuesInName) & Chr(34)
                                    End If
                                End If

                                'if a command line was created
                                If strFileLine <> "" Then
                                    ' Each command is followed by a REM separator line.
                                    objStringBuilder.AppendLine(strFileLine)
                                    objStringBuilder.AppendLine("REM '' -----------------------------")
                                End If

                            Next

                            'if there are no selections, app statements
                            If objStringBuilder.ToString = "" Then Exit Try

                            ' Choosing Cancel in the notice exits this inner block before the file
                            ' is created; an error here also ends the block without the success
                            ' message.
                            Try
                                'check if authentication is needed
                                If blnSqlAuth Then
                                    'if yes, popup messagebox to allow options
                                    Dim objResult As DialogResult = MsgBox("IMPORTANT NOTICE" & vbCrLf & "Some of your servers are configured to use SQL Server authentication, which means that a username and password is required. The generated batch file will contain this information as PLAIN TEXT which will be visible to anyone who opens this batch file.", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel)
                                    ' Cancel leaves the chosen path untouched, since the writer
                                    ' has not been opened yet.
                                    If objResult = Windows.Forms.DialogResult.Cancel Then Exit Try
                                End If

                                'everything is ready to go, create file
                                objStreamWriter = New System.IO.StreamWriter(objSaveFileDialog.FileName, False)
                                ' The header, a blank line and the commands are written to the
                                ' file, replacing any existing file because append is False.
                                objStreamWriter.Write(objHeaderStringBuilder.ToString + vbCrLf + objStringBuilder.ToString)

                                'if file is successfully generated, alert the user and exit
                                MsgBox("Remote backup batch file was generated SUCCESSFULLY", MsgBoxStyle.Information)
                            Catch ex As Exception
                            End Try

                        Catch ex As Exception
                            Throw ex
                        Finally
                            ' The outer Finally closes the writer whichever way the inner block
                            ' ended.
                            If objStreamWriter IsNot Nothing Then objStreamWriter.Close()
                        End Try
                    End If

            End Select

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The tooltip is assigned again on every hover, and any error is ignored.
    ''' </summary>
    Private Sub chkIncludeDateAndTime_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIncludeDateAndTime.MouseHover
        Try
            'When you select NOT to include date and time values (the backup file name will be the same and will be OVERRIDEN on every backup). Note that you CANNOT use expiration with this option. (* This option is mostly used for DRP solutions)
            ToolTip2.SetToolTip(chkIncludeDateAndTime, "When you select NOT to include date and time values (the backup " & vbCrLf & "file name will be the same) and will be OVERRIDEN on every backup. " & vbCrLf & "Note that you CANNOT use expiration with this option. " & vbCrLf & "(* This option is mostly used for DRP solutions)")
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the server settings on the backup page; the link is enabled only while the default
    ''' location radio is checked.
    ''' </summary>
    Private Sub lnkEditDefaultLocation_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditDefaultLocation.LinkClicked
        Try
            Dim frmServerSettings As New frmServerSettings("Backup Settings")
            frmServerSettings.ShowDialog(Me)
        Catch ex As System.Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
End Class
