' A user control for editing SMTP settings. With an empty server name it edits the default
' settings held on Servers.SqlManageServer; otherwise it edits one entry of Servers, which may
' instead inherit the default. LoadSettings fills the text boxes from the stored settings and
' syncs the group's enabled state. Saving or clearing writes to the settings object, then starts a
' background thread that copies the default values into every server that inherits them or has
' none, and then reloads the form. Each handler catches its own exceptions and passes them to
' ActivityLogger.Exception instead of propagating them.
Imports BelvoNor.Engine.Pro

Public Class usrSmtpServerSettings

    ''' <summary>
    ''' Set only by the parameterized constructor; SaveSettings calls UpdateInherited on it, so a
    ''' save gets past that step only when this is not Nothing.
    ''' </summary>
    Private m_objSenderForm As frmServerSettings
    ''' <summary>
    ''' An empty string selects the default settings on Servers.SqlManageServer; any other value is
    ''' used as the key into Servers.
    ''' </summary>
    Private m_strServerName As String
    ''' <summary>
    ''' When False, LoadSettings always leaves the inherit check box unchecked, so the server group
    ''' stays editable even if the stored settings inherit.
    ''' </summary>
    Private m_bolShowInheritOption As Boolean = True

    Private ReadOnly Property SenderForm As frmServerSettings
        Get
            Return m_objSenderForm
        End Get
    End Property

    ''' <summary>
    ''' LoadSettings already ends by calling the CheckedChanged handler, so the call below repeats
    ''' the same enabled-state sync.
    ''' </summary>
    Private Sub usrSmtpServerSettings_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try

            ' Load the SMTP settings for this server
            LoadSettings()

            ' Also update the check-box change event
            chkInheritDefaultSettings_CheckedChanged(sender, e)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private ReadOnly Property ServerName As String
        Get
            Return m_strServerName
        End Get
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The inherit check box is hidden here, and LoadSettings also forces it unchecked through
    ''' m_bolShowInheritOption, so both options come from the same flag.
    ''' </summary>
    Public Sub New(ByRef objSenderForm As frmServerSettings, Optional ByVal strServerName As String = "", Optional ByVal bolShowInheritOption As Boolean = True)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_objSenderForm = objSenderForm
        m_strServerName = strServerName
        m_bolShowInheritOption = bolShowInheritOption
        chkInheritDefaultSettings.Visible = bolShowInheritOption

    End Sub

    Private Sub chkInheritDefaultSettings_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkInheritDefaultSettings.CheckedChanged
        Try

            ' If we use the inherited settings, then we don't enable editing
            ' of the SMTP Server setting. We do allow the user to test 
            ' SMTP Server settings even if we inherited the default
            grpSmtpServer.Enabled = Not chkInheritDefaultSettings.Checked

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Has three branches: the default settings, a server that inherits, and a server with its own
    ''' values; then it propagates the result, notifies the sender form and reloads.
    ''' </summary>
    Private Sub SaveSettings(Optional ByVal bolShowMessage As Boolean = True)
        Try

            If ServerName = "" Then

                ' The password pair is compared only when a user name is given; for example, an
                ' empty user name with mismatched passwords still saves.
                If Trim(txtSmtpUserName.Text) <> "" AndAlso Trim(txtSmtpVerifyPassword.Text) <> Trim(txtSmtpPassword.Text) Then
                    Throw New Exception("Please verify your password")
                End If

                ' update us soon as the setting is changed ... propagate to all servers...
                Servers.SqlManageServer.SmtpSettings.SetValues(Trim(txtSmtpServer.Text), Trim(txtSmtpUserName.Text), Trim(txtSmtpPassword.Text), Trim(txtSenderAccount.Text), False)

            ElseIf chkInheritDefaultSettings.Checked Then

                ' The text boxes are ignored here: the server receives the current default values
                ' with the inherit flag True, so later default changes reach it through
                ' UpdateSmtpServerInherited.
                With Servers.SqlManageServer.SmtpSettings
                    Servers(ServerName).SmtpSettings.SetValues(.ServerName, .UserName, .Password, .FromAddress, True)
                End With

            Else

                If Trim(txtSmtpUserName.Text) <> "" AndAlso Trim(txtSmtpVerifyPassword.Text) <> Trim(txtSmtpPassword.Text) Then
                    Throw New Exception("Please verify your password")
                End If

                Servers(ServerName).SmtpSettings.SetValues(Trim(txtSmtpServer.Text), Trim(txtSmtpUserName.Text), Trim(txtSmtpPassword.Text), Trim(txtSenderAccount.Text), False)

            End If


            ' The thread starts only after the write above, so it reads the new defaults. A
            ' failure to start is logged and does not stop the save.
            Try
                ' Update all the SMTP Server settings in background thread
                Dim objThread As New System.Threading.Thread(AddressOf UpdateSmtpServerInherited)
                objThread.Start()
            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            End Try

            ' Runs in both the default and the per-server cases, after the stored values have
            ' changed.
            SenderForm.UpdateInherited()

            ' The check-box Click path passes False, so only the Save button shows this message.
            If bolShowMessage Then MsgBox("SMTP Server Settings were saved SUCCESSFULLY", MsgBoxStyle.Information)

            ' Reloading shows what was actually stored, for example trimmed text or the default
            ' values copied in by the inherit branch.
            LoadSettings()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Clears first, so a failure while reading leaves blank fields rather than values from a
    ''' previous server.
    ''' </summary>
    Private Sub LoadSettings()
        Try

            ClearValues()

            If ServerName = "" Then
                Me.txtSmtpServer.Text = Servers.SqlManageServer.SmtpSettings.ServerName
                Me.txtSenderAccount.Text = Servers.SqlManageServer.SmtpSettings.FromAddress
                Me.txtSmtpUserName.Text = Servers.SqlManageServer.SmtpSettings.UserName
                Me.txtSmtpPassword.Text = Servers.SqlManageServer.SmtpSettings.Password
                ' The verify box is filled with the stored password, so saving an unedited form
                ' passes the password checks.
                Me.txtSmtpVerifyPassword.Text = Servers.SqlManageServer.SmtpSettings.Password
            Else
                Me.chkInheritDefaultSettings.Checked = m_bolShowInheritOption AndAlso Servers(ServerName).SmtpSettings.InheritDefaults
                Me.txtSmtpServer.Text = Servers(ServerName).SmtpSettings.ServerName
                Me.txtSenderAccount.Text = Servers(ServerName).SmtpSettings.FromAddress
                Me.txtSmtpUserName.Text = Servers(ServerName).SmtpSettings.UserName
                Me.txtSmtpPassword.Text = Servers(ServerName).SmtpSettings.Password
                Me.txtSmtpVerifyPassword.Text = Servers(ServerName).SmtpSettings.Password
            End If

            ' Called explicitly because assigning Checked its current value raises no
            ' CheckedChanged event, which would leave the group's enabled state out of sync.
            chkInheritDefaultSettings_CheckedChanged(Me, Nothing)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub ClearValues()
        Try
            Me.txtSmtpServer.Text = ""
            Me.txtSmtpUserName.Text = ""
            Me.txtSmtpPassword.Text = ""
            Me.txtSmtpVerifyPassword.Text = ""
            Me.txtSenderAccount.Text = ""
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' In WinForms, Checked has already toggled when Click fires, so SaveSettings sees the new
    ''' state. Checking copies the defaults into this server; unchecking saves the text box values
    ''' as the server's own settings.
    ''' </summary>
    Private Sub chkInheritDefaultSettings_Click(sender As Object, e As System.EventArgs) Handles chkInheritDefaultSettings.Click
        Try
            SaveSettings(False)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub btnSaveSettings_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveSettings.Click
        Try
            SaveSettings(True)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub btnClear_Click(sender As System.Object, e As System.EventArgs) Handles btnClear.Click
        Try

            ' Only an answer of No returns early; Yes goes on to clear.
            Dim objResult As DialogResult = MsgBox("Are you sure you wish to remove the SMTP Server settings?", MsgBoxStyle.YesNo)

            If objResult = Windows.Forms.DialogResult.No Then
                Return
            End If

            If ServerName = "" Then
                Servers.SqlManageServer.SmtpSettings.ClearValues()

            Else
                ' Inherited settings cannot be cleared; the exception goes to the outer Catch,
                ' which logs it, and nothing is changed.
                If chkInheritDefaultSettings.Checked Then
                    Throw New Exception("Cannot clear an inherited settings")
                End If

                Servers(ServerName).SmtpSettings.ClearValues()
            End If


            ' Same propagation as in SaveSettings, so servers that inherit the default also lose
            ' their values when the default is cleared. Unlike SaveSettings, this path does not
            ' call SenderForm.UpdateInherited.
            Try
                ' Update all the SMTP Server settings in background thread
                Dim objThread As New System.Threading.Thread(AddressOf UpdateSmtpServerInherited)
                objThread.Start()
            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            End Try

            MsgBox("SMTP Server settings were SUCCESSFULLY removed", MsgBoxStyle.Information)

            LoadSettings()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a background thread and touches only settings objects, never controls. Each server
    ''' has its own Try, so one failure does not stop the loop.
    ''' </summary>
    Private Sub UpdateSmtpServerInherited()
        Try

            ' With no default settings object at all, each server that inherits is blanked but
            ' keeps its inherit flag.
            If Servers.SqlManageServer.SmtpSettings Is Nothing Then

                ' Clear the information for all the SQLManage servers

                For Each objServer As SQLServer In Servers.Servers.Values
                    Try
                        If objServer.SmtpSettings.InheritDefaults Then
                            objServer.SmtpSettings.SetValues("", "", "", "", True)
                        End If
                    Catch ex As Exception
                        ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
                    End Try
                Next


                Return

            End If


            Dim objMainSmtp As SmtpSettings = Servers.SqlManageServer.SmtpSettings

            For Each objServer As SQLServer In Servers.Servers.Values

                Try

                    ' Only apply to those servers that have not defined other settings
                    ' and is using the SQLManagePro master configuration
                    If objServer.SmtpSettings.InheritDefaults = True Or objServer.SmtpSettings.HasSettings = False Then
                        ' An empty default server name is treated as a cleared default, so every
                        ' qualifying server is blanked instead of receiving partial values.
                        If objMainSmtp.ServerName = "" Then
                            ' Clear the information for all the SQLManage servers
                            objServer.SmtpSettings.SetValues("", "", "", "", True)
                        Else
                            ' set the information for all the SQLManage servers
                            objServer.SmtpSettings.SetValues(objMainSmtp.ServerName, objMainSmtp.UserName, objMainSmtp.Password, objMainSmtp.FromAddress, True)
                        End If

                    End If

                Catch ex As Exception
                    ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
                End Try

            Next

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the text boxes in order and stops at the first failure; each failure is logged by
    ''' the Catch instead of opening the test dialog.
    ''' </summary>
    Private Sub btnSmtpTest_Click(sender As System.Object, e As System.EventArgs) Handles btnSmtpTest.Click
        Try

            If Trim(Me.txtSmtpServer.Text) = "" Then
                Throw New Exception("SMTP Server name is invalid")
            End If

            If Trim(Me.txtSenderAccount.Text) = "" Then
                Throw New Exception("Sender account is invalid")
            End If

            ' Unlike SaveSettings, this check runs whenever a password is typed, whether or not a
            ' user name is given.
            If Trim(Me.txtSmtpPassword.Text) <> "" AndAlso Trim(Me.txtSmtpPassword.Text) <> Trim(Me.txtSmtpVerifyPassword.Text) Then
                Throw New Exception("Please verify your password")
            End If


            If Trim(Me.txtSmtpTestEmail.Text) = "" Then
                Throw New Exception("Test address is invalid")
            End If

            ' Runs only after the blank check above, so VerifyEmailAddr always receives a
            ' non-blank address.
            If VerifyEmailAddr(Me.txtSmtpTestEmail.Text) = False Then
                Throw New Exception("Test address is invalid")
            End If

            ' The collection holds one server name when editing a server, and is empty when
            ' editing the default settings.
            Dim objServers As New Collection

            If Me.ServerName <> "" Then
                objServers.Add(ServerName)
            End If

            ' Passes the current text box values rather than the stored settings, so unsaved edits
            ' can be tested. Using disposes the dialog after ShowDialog returns.
            Using objSmtpTestForm As New frmActionEmailTest(objServers, Trim(Me.txtSmtpTestEmail.Text), Trim(Me.txtSmtpServer.Text), Trim(Me.txtSmtpUserName.Text), Trim(Me.txtSmtpPassword.Text), Trim(Me.txtSenderAccount.Text))
                objSmtpTestForm.ShowDialog(Me)
            End Using

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
End Class
