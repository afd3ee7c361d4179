Imports BelvoNor.Engine.Pro

Public Class usrAdvancedSettings

    Private m_objSenderForm As frmServerSettings
    Private ReadOnly Property SenderForm() As frmServerSettings
        Get
            Return m_objSenderForm
        End Get
    End Property

    ''' <summary>
    ''' On load, fills the controls from stored settings and then calls both enablement handlers
    ''' directly. This way the group boxes and the manual-path controls match the loaded values even
    ''' if a checkbox or radio button kept its state and so raised no CheckedChanged event.
    ''' </summary>
    Private Sub usrAdvancedBackupSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            LoadSettings()
            Me.chkInheritDefaultSettings_CheckedChanged(sender, e)
            Me.radLocation_CheckedChanged(sender, e)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' An empty server name means the control edits the global defaults held by
    ''' Servers.SqlManageServer; any other value selects that server's own AdvancedSettings in
    ''' LoadSettings, SaveSettings and the browse dialog.
    ''' </summary>
    Private m_strServerName As String
    Private ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The control toggles the Enabled state of the two buttons to show whether there are unsaved
    ''' edits. Either button may be Nothing, so every use is null-checked. bolShowInheritOption only
    ''' controls whether the inherit checkbox is visible.
    ''' </summary>
    Public Sub New(ByRef objSenderForm As frmServerSettings, Optional ByVal strServerName As String = "", Optional ByVal bolShowInheritOption As Boolean = True, Optional ByRef btnSaveSettings As Button = Nothing, Optional ByRef btnRestoreDefaults As Button = Nothing)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.m_objSenderForm = objSenderForm
        Me.m_strServerName = strServerName
        Me.chkInheritDefaultSettings.Visible = bolShowInheritOption

        Me.m_btnSaveSettings = btnSaveSettings
        Me.m_btnRestoreDefaults = btnRestoreDefaults

    End Sub

    ''' <summary>
    ''' While inheriting, the location and expiration groups are disabled, because the values they
    ''' show come from the global defaults rather than from this server.
    ''' </summary>
    Private Sub chkInheritDefaultSettings_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInheritDefaultSettings.CheckedChanged
        Try
            Me.grpBackupLocation.Enabled = Not Me.chkInheritDefaultSettings.Checked
            Me.grpBackupExpiration.Enabled = Not Me.chkInheritDefaultSettings.Checked
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the source to display. With no server name it uses the global defaults. With a server
    ''' name it uses that server's own settings, unless the server's InheritSettings flag is set.
    ''' Example: server "S1" with InheritSettings True shows SqlManageServer's folder and flags,
    ''' with the inherit box checked.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            ' Resets every control first; the value changes this causes leave Save enabled until
            ' the end of this method.
            ClearValues()

            Dim objAdvancedSettings As AdvancedSettings
            If Me.ServerName = "" Then
                objAdvancedSettings = Servers.SqlManageServer.AdvancedSettings
            Else
                Me.chkInheritDefaultSettings.Checked = Servers(Me.ServerName).AdvancedSettings.InheritSettings
                If Servers(Me.ServerName).AdvancedSettings.InheritSettings Then
                    objAdvancedSettings = Servers.SqlManageServer.AdvancedSettings
                Else
                    objAdvancedSettings = Servers(Me.ServerName).AdvancedSettings
                End If
            End If

            With objAdvancedSettings

                ' An empty DefaultBackupFolder stands for the automatic location; any other value
                ' is a manual folder shown in the text box.
                If .DefaultBackupFolder = "" Then
                    radLocationAutomatic.Checked = True
                    txtLocationManual.Text = ""
                Else
                    radLocationManual.Checked = True
                    txtLocationManual.Text = .DefaultBackupFolder
                End If

                chkBackupFolderDatabase.Checked = .BackupFolderDatabase
                chkBackupFolderDate.Checked = .BackupFolderDate
                chkBackupFolderServer.Checked = .BackupFolderServer
                chkBackupFolderType.Checked = .BackupFolderType

                chkExpirationDeletePhysical.Checked = .ExpiredBackupDeletePhysical
                chkExpirationDeleteHistory.Checked = .ExpiredBackupDeleteHistory

            End With

            ' Reapplies group enablement now that the inherit checkbox may have changed above.
            chkInheritDefaultSettings_CheckedChanged(Me, Nothing)

            ' Setting the controls above raised ValueChangedHandler, which enables Save. Disabling
            ' it last marks the freshly loaded values as unchanged.
            If m_btnSaveSettings IsNot Nothing Then m_btnSaveSettings.Enabled = False
            If m_btnRestoreDefaults IsNot Nothing Then m_btnRestoreDefaults.Enabled = True

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the controls into a neutral state before LoadSettings fills them.
    ''' </summary>
    Private Sub ClearValues()
        Try
            radLocationAutomatic.Checked = True
            txtLocationManual.Text = ""
            chkInheritDefaultSettings.Checked = False

            chkInheritDefaultSettings.Checked = False
            chkBackupFolderType.Checked = False
            chkBackupFolderDate.Checked = False

            chkExpirationDeletePhysical.Checked = False
            chkExpirationDeleteHistory.Checked = False

            If m_btnSaveSettings IsNot Nothing Then m_btnSaveSettings.Enabled = True
            If m_btnRestoreDefaults IsNot Nothing Then m_btnRestoreDefaults.Enabled = True

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both radio buttons; the text box and Browse button are usable only while the
    ''' manual location is selected.
    ''' </summary>
    Private Sub radLocation_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radLocationManual.CheckedChanged, radLocationAutomatic.CheckedChanged
        Try
            txtLocationManual.Enabled = radLocationManual.Checked
            btnBrowseLocation.Enabled = radLocationManual.Checked
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Both branches open a folder-only browse dialog; with a server name, the dialog is pointed at
    ''' that server through SelectedServerName. The chosen path is always stored with a trailing
    ''' backslash: "D:\Backups" becomes "D:\Backups\", and "D:\Backups\" is kept as it is.
    ''' </summary>
    Private Sub btnBrowseLocation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseLocation.Click
        Try
            If Me.ServerName = "" Then
                Dim dlgBrowser As New dlgBrowse
                dlgBrowser.ShowFiles = False
                dlgBrowser.ShowDialog(Me)
                If Not dlgBrowser.Cancelled Then
                    If dlgBrowser.SelectedPath.Substring(dlgBrowser.SelectedPath.Length - 1, 1) = "\" Then
                        txtLocationManual.Text = dlgBrowser.SelectedPath
                    Else
                        txtLocationManual.Text = dlgBrowser.SelectedPath & "\"
                    End If
                End If
            Else
                Dim dlgBrowser As New dlgBrowse
                dlgBrowser.ShowFiles = False
                dlgBrowser.SelectedServerName = Me.ServerName
                dlgBrowser.ShowDialog(Me)
                If Not dlgBrowser.Cancelled Then
                    If dlgBrowser.SelectedPath.Substring(dlgBrowser.SelectedPath.Length - 1, 1) = "\" Then
                        txtLocationManual.Text = dlgBrowser.SelectedPath
                    Else
                        txtLocationManual.Text = dlgBrowser.SelectedPath & "\"
                    End If
                End If
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the controls and writes them to the stored settings. A manual location with blank
    ''' text throws; the outer Catch logs it, and no message, UpdateInherited call or button change
    ''' follows. For the defaults, values are stored with the inherit flag False and then pushed to
    ''' inheriting servers. For a server with the inherit box checked, the current defaults are
    ''' copied in with the flag True.
    ''' </summary>
    Public Sub SaveSettings(Optional ByVal bolShowMessage As Boolean = True)
        Try
            If Me.ServerName = "" Then
                If radLocationManual.Checked = True AndAlso Trim(txtLocationManual.Text) = "" Then Throw New Exception("Please supply a valid destination folder or select the AlneTro SQL automatic location")
                Dim strDefaultBackupFolder As String = Trim(txtLocationManual.Text)
                ' The automatic location is stored as an empty folder, which is exactly how
                ' LoadSettings recognises it when reading back.
                If radLocationAutomatic.Checked = True Then strDefaultBackupFolder = ""
                Servers.SqlManageServer.AdvancedSettings.SetValues(strDefaultBackupFolder, Me.chkBackupFolderServer.Checked, Me.chkBackupFolderDatabase.Checked, Me.chkBackupFolderType.Checked, Me.chkBackupFolderDate.Checked, Me.chkExpirationDeletePhysical.Checked, Me.chkExpirationDeleteHistory.Checked, False)
                Try
                    ' Propagation to the servers runs on a separate thread, and this method goes
                    ' on to the message and UpdateInherited without waiting for it.
                    Dim objThread As New System.Threading.Thread(AddressOf Me.SaveSettingsThread)
                    objThread.Start()
                Catch ex As Exception
                    ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
                End Try
            Else
                If Me.chkInheritDefaultSettings.Checked Then
                    With Servers.SqlManageServer.AdvancedSettings
                        Servers(Me.ServerName).AdvancedSettings.SetValues(.DefaultBackupFolder, .BackupFolderServer, .BackupFolderDatabase, .BackupFolderType, .BackupFolderDate, .ExpiredBackupDeletePhysical, .ExpiredBackupDeleteHistory, True)
                    End With
                    ' Reloads so the controls show the inherited default values rather than
                    ' whatever was typed before the box was checked.
                    Me.LoadSettings()
                Else
                    If radLocationManual.Checked = True AndAlso Trim(txtLocationManual.Text) = "" Then Throw New Exception("Please supply a valid destination folder or select the AlneTro SQL automatic location")
                    Dim strDefaultBackupFolder As String = Trim(txtLocationManual.Text)
                    If radLocationAutomatic.Checked = True Then strDefaultBackupFolder = ""
                    Servers(Me.ServerName).AdvancedSettings.SetValues(strDefaultBackupFolder, Me.chkBackupFolderServer.Checked, Me.chkBackupFolderDatabase.Checked, Me.chkBackupFolderType.Checked, Me.chkBackupFolderDate.Checked, Me.chkExpirationDeletePhysical.Checked, Me.chkExpirationDeleteHistory.Checked, False)
                End If

            End If

            If bolShowMessage Then MsgBox("AlneTro SQL Advanced Settings were SUCCESSFULLY saved.", MsgBoxStyle.Information)
            ' Runs after every save that got past validation, including the silent save triggered
            ' by clicking the inherit checkbox.
            SenderForm.UpdateInherited()

            If m_btnSaveSettings IsNot Nothing Then m_btnSaveSettings.Enabled = False
            If m_btnRestoreDefaults IsNot Nothing Then m_btnRestoreDefaults.Enabled = True

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the global defaults into each server that either inherits or reports HasSettings
    ''' False, and marks it as inheriting (last argument True). A failure on one server is logged
    ''' and the loop carries on with the next.
    ''' </summary>
    Private Sub SaveSettingsThread()
        Try

            With Servers.SqlManageServer.AdvancedSettings
                For Each objSQLServer As SQLServer In Servers.Servers.Values
                    Try
                        If objSQLServer.AdvancedSettings.InheritSettings Or objSQLServer.AdvancedSettings.HasSettings = False Then
                            objSQLServer.AdvancedSettings.SetValues(.DefaultBackupFolder, .BackupFolderServer, .BackupFolderDatabase, .BackupFolderType, .BackupFolderDate, .ExpiredBackupDeletePhysical, .ExpiredBackupDeleteHistory, True)
                        End If
                    Catch ex As Exception
                        ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
                    End Try
                Next
            End With

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Sets built-in values in the controls only; nothing is stored until SaveSettings runs. Button
    ''' states are set last because the value changes above fire ValueChangedHandler, which enables
    ''' both buttons.
    ''' </summary>
    Public Sub RestoreDefaults()
        Try
            txtLocationManual.Text = ""
            radLocationAutomatic.Checked = True
            chkBackupFolderServer.Checked = False
            chkBackupFolderDatabase.Checked = True
            chkBackupFolderType.Checked = True
            chkBackupFolderDate.Checked = False
            chkExpirationDeletePhysical.Checked = True
            chkExpirationDeleteHistory.Checked = False

            If m_btnSaveSettings IsNot Nothing Then m_btnSaveSettings.Enabled = True
            If m_btnRestoreDefaults IsNot Nothing Then m_btnRestoreDefaults.Enabled = False
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Any edit enables both buttons. This also fires on programmatic changes, which is why
    ''' LoadSettings and RestoreDefaults set the button states only after making their own edits.
    ''' </summary>
    Private Sub ValueChangedHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBackupFolderServer.CheckedChanged, chkBackupFolderType.CheckedChanged, chkBackupFolderDatabase.CheckedChanged, chkBackupFolderDate.CheckedChanged, txtLocationManual.TextChanged, radLocationManual.CheckedChanged, radLocationAutomatic.CheckedChanged, chkInheritDefaultSettings.CheckedChanged, chkExpirationDeletePhysical.CheckedChanged, chkExpirationDeleteHistory.CheckedChanged
        Try
            If m_btnSaveSettings IsNot Nothing Then m_btnSaveSettings.Enabled = True
            If m_btnRestoreDefaults IsNot Nothing Then m_btnRestoreDefaults.Enabled = True
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the inherit box saves at once without a message, so switching between inherited and
    ''' own settings takes effect immediately. A CheckBox toggles Checked before raising Click, so
    ''' SaveSettings already sees the user's new choice.
    ''' </summary>
    Private Sub chkInheritDefaultSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInheritDefaultSettings.Click
        Try
            Me.SaveSettings(False)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Buttons that belong to the host form and are passed to the constructor; either may be
    ''' Nothing.
    ''' </summary>
    Private m_btnSaveSettings As Button
    Private m_btnRestoreDefaults As Button
End Class
