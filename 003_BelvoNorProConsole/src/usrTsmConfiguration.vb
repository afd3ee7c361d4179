''' <summary>
''' Edits the storage connection settings, either the defaults (no server name) or those of one
''' server, and pushes changes to the inheriting servers.
''' </summary>
Public Class usrTsmConfiguration

#Region "Constructors"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.rad_CheckedChanged(Me, Nothing)

        ' btnTest has no Handles clause, so this is its only wiring. Adding one as well would run
        ' the handler twice.
        AddHandler btnTest.Click, AddressOf btnTest_Click

    End Sub

    Public Sub New(ByRef objSenderForm As frmServerSettings, Optional ByVal strServerName As String = "", Optional ByVal bolShowInheritOption As Boolean = True)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_objSenderForm = objSenderForm
        m_strServerName = strServerName
        Me.chkInheritDefaultSettings.Visible = bolShowInheritOption

        Me.rad_CheckedChanged(Me, Nothing)

        AddHandler btnTest.Click, AddressOf btnTest_Click

    End Sub

#End Region

#Region "Methods"

    Private Sub rad_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radServerNodeServerName.CheckedChanged, radServerNodeCustomName.CheckedChanged
        txtServerNodeCustomName.Enabled = radServerNodeCustomName.Checked
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try

            Dim objSelectFile As New dlgBrowse

            objSelectFile.ShowFiles = True

            If Me.ServerName <> "" Then
                objSelectFile.SelectedServerName = Me.ServerName
            End If

            objSelectFile.ShowDialog(Me)

            ' SelectedPath is read only when the dialog was not cancelled.
            If objSelectFile.Cancelled = False Then
                Me.txtTsmConfigurationFile.Text = objSelectFile.SelectedPath.ToString()
            End If

        Catch ex As Exception

            'Log any exceptions
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)

        End Try

    End Sub

    Private Sub chkInheritDefaultSettings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInheritDefaultSettings.CheckedChanged
        Try

            Me.grpTsmSettings.Enabled = Not Me.chkInheritDefaultSettings.Checked

        Catch ex As Exception

            'Log any exceptions
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)

        End Try

    End Sub

    Private Sub ClearValues()

        Try

            Me.radServerNodeServerName.Checked = True
            Me.txtServerNodeCustomName.Text = ""
            Me.rad_CheckedChanged(Me, Nothing)
            Me.txtServerNodePassword.Text = ""
            Me.txtTsmConfigurationFile.Text = ""

        Catch ex As Exception
            'Log any exceptions
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)

        End Try

    End Sub

    Private Sub LoadSettings()

        'On form load, or clear settings, fill in what we have
        Try

            ' Resets the fields first so values from an earlier load do not linger.
            ClearValues()

            If Me.ServerName = "" Then

                Dim strTempNode As String

                strTempNode = Servers.SqlManageServer.TsmSettings.TsmNode

                ' An empty stored node means the server name is used as the node name.
                If strTempNode = "" Then
                    Me.radServerNodeServerName.Checked = True
                    Me.txtServerNodeCustomName.Text = ""
                Else
                    Me.radServerNodeCustomName.Checked = True
                    Me.txtServerNodeCustomName.Text = Servers.SqlManageServer.TsmSettings.TsmNode
                End If

                If Servers.SqlManageServer.TsmSettings.TsmPassword = "GENERATE" Then
                    Me.chkPasswordAccessGenerate.Checked = True
                    ' Called directly because setting Checked to a value it already holds raises
                    ' no CheckedChanged.
                    chkPasswordAccessGenerate_CheckedChanged(Me, Nothing)
                Else
                    Me.txtServerNodePassword.Text = Servers.SqlManageServer.TsmSettings.TsmPassword
                End If

                Me.txtTsmConfigurationFile.Text = Servers.SqlManageServer.TsmSettings.TsmOptionFile

            Else

                Me.chkInheritDefaultSettings.Checked = Servers.Item(Me.ServerName).TsmSettings.InheritDefaults

                Dim strTempNode As String

                strTempNode = Servers.Item(Me.ServerName).TsmSettings.TsmNode

                If strTempNode = "" Then
                    Me.radServerNodeServerName.Checked = True
                    Me.txtServerNodeCustomName.Text = ""
                Else
                    Me.radServerNodeCustomName.Checked = True
                    Me.txtServerNodeCustomName.Text = strTempNode
                End If

                If Servers.Item(Me.ServerName).TsmSettings.TsmPassword = "GENERATE" Then
                    Me.chkPasswordAccessGenerate.Checked = True
                    chkPasswordAccessGenerate_CheckedChanged(Me, Nothing)
                Else
                    Me.txtServerNodePassword.Text = Servers.Item(Me.ServerName).TsmSettings.TsmPassword
                End If

                Me.txtTsmConfigurationFile.Text = Servers.Item(Me.ServerName).TsmSettings.TsmOptionFile

            End If

            ' Re-applies the enabled states for the same reason: assignments that did not change a
            ' value raised no event.
            rad_CheckedChanged(Me, Nothing)
            chkInheritDefaultSettings_CheckedChanged(Me, Nothing)

        Catch ex As Exception
            'Log any exceptions
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)

        End Try

    End Sub

    Private Sub SaveSettings(Optional ByVal bolShowMessage As Boolean = True)

        Try

            ' An empty ServerName means the control edits the console-wide defaults.
            If Me.ServerName = "" Then

                'Save my default TSM settings
                Servers.SqlManageServer.TsmSettings.SetValues(Trim(Me.txtServerNodeCustomName.Text), Trim(Me.txtServerNodePassword.Text), Trim(Me.txtTsmConfigurationFile.Text), Me.chkInheritDefaultSettings.Checked)

            Else

                ' When inheriting, the fields on the form are ignored and the current defaults are
                ' copied in with the inherit flag set.
                If Me.chkInheritDefaultSettings.Checked Then

                    'Otherwise, make sure oll servers inherit
                    Dim objSettings As BelvoNor.Engine.Pro.TsmSettings = Servers.SqlManageServer.TsmSettings
                    Servers.Item(Me.ServerName).TsmSettings.SetValues(objSettings.TsmNode, objSettings.TsmPassword, objSettings.TsmOptionFile, True)

                Else

                    'Save my default TSM settings
                    Servers.Item(Me.ServerName).TsmSettings.SetValues(Trim(Me.txtServerNodeCustomName.Text), Trim(Me.txtServerNodePassword.Text), Trim(Me.txtTsmConfigurationFile.Text), False)

                End If

            End If

            'Set up everything to folow the default
            Try
                ' The thread is not joined, so the treeview update and the reload below run
                ' without waiting for the inherited servers to be updated.
                Dim thdUpdateTsmInherited As New System.Threading.Thread(AddressOf Me.UpdateTsmInherited)
                thdUpdateTsmInherited.Start()

            Catch ex As Exception

                'Log any exceptions
                ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)

            End Try

            'Update the treeview
            SenderForm.UpdateInherited()

            If bolShowMessage Then
                MsgBox("TSM Settings were saved SUCCESSFULLY", MsgBoxStyle.Information)
            End If

            ' Reloads so the form shows what was actually stored.
            LoadSettings()

        Catch ex As Exception
            'Log any exceptions
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)

        End Try

    End Sub

    ''' <summary>
    ''' Runs on a worker thread. It touches only the server collection, never the controls. Each
    ''' server has its own Try, so one failure does not stop the rest.
    ''' </summary>
    Private Sub UpdateTsmInherited()

        Try

            ' With no default settings, every inheriting server is reset to empty values but stays
            ' inheriting.
            If Servers.SqlManageServer.TsmSettings Is Nothing Then

                For Each objServer As BelvoNor.Engine.Pro.SQLServer In Servers.Servers.Values()
                    Try
                        If objServer.TsmSettings.InheritDefaults Then
                            objServer.TsmSettings.SetValues("", "", "", True)
                        End If
                    Catch ex As Exception
                        'Log any exceptions
                        ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)

                    End Try
                Next

            Else

                'Now Get Ready to loop through each of the servers to see what I change
                Dim objSettings As BelvoNor.Engine.Pro.TsmSettings

                'Get my default setting
                objSettings = Servers.SqlManageServer.TsmSettings

                For Each objServer As BelvoNor.Engine.Pro.SQLServer In Servers.Servers.Values()
                    Try
                        ' Servers with no settings of their own are also given the defaults and
                        ' marked as inheriting from then on.
                        If objServer.TsmSettings.InheritDefaults Or Not objServer.TsmSettings.HasSettings Then
                            objServer.TsmSettings.SetValues(objSettings.TsmNode, objSettings.TsmPassword, objSettings.TsmOptionFile, True)
                        End If
                    Catch ex As Exception
                        'Log any exceptions
                        ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)

                    End Try
                Next

            End If

        Catch ex As Exception
            'Log any exceptions
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)

        End Try

    End Sub

    ''' <summary>
    ''' Wired with AddHandler in the constructors. Tests a connection with the values on the form,
    ''' through the server being edited (the repository server for the defaults); an empty node
    ''' means the server's own name.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            Dim objServer As BelvoNor.Engine.Pro.SQLServer = Servers.SqlManageServer
            If Me.ServerName <> "" Then objServer = Servers.Item(Me.ServerName)

            objServer.TsmConnectionTest(Trim(Me.txtServerNodeCustomName.Text), Trim(Me.txtServerNodePassword.Text), Trim(Me.txtTsmConfigurationFile.Text))

            MsgBox("TSM connection test SUCCEEDED", MsgBoxStyle.Information)

        Catch ex As Exception
            'Log any exceptions
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)

        End Try
    End Sub

    Private Sub btnSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSettings.Click
        Try

            SaveSettings()

        Catch ex As Exception
            'Log any exceptions
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)

        End Try

    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click

        Try

            ' Only an explicit No stops here.
            If MsgBox("Are you sure you wish to remove the TSM settings?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

            If Me.ServerName = "" Then

                Servers.SqlManageServer.TsmSettings.ClearValues()

            Else

                ' This is caught by the handler below, so nothing is cleared and no thread is
                ' started.
                If Me.chkInheritDefaultSettings.Checked Then Throw New Exception("Cannot clear an inherited settings")

                Servers.Item(Me.ServerName).TsmSettings.ClearValues()

            End If

            'Set up everything to folow the default
            Try
                Dim thdUpdateTsmInherited As New System.Threading.Thread(AddressOf Me.UpdateTsmInherited)
                thdUpdateTsmInherited.Start()


            Catch ex As Exception
                'Log any exceptions
                ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)

            End Try

            MsgBox("TSM settings were SUCCESSFULLY removed", MsgBoxStyle.Information)
            LoadSettings()

        Catch ex As Exception
            'Log any exceptions
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)

        End Try

    End Sub

    Private Sub usrTsmConfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            LoadSettings()

        Catch ex As Exception
            'Log any exceptions
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)

        End Try

    End Sub

    ''' <summary>
    ''' Clearing the custom name here is what makes a save store an empty node.
    ''' </summary>
    Private Sub radServerNodeServerName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radServerNodeServerName.Click
        Me.txtServerNodeCustomName.Text = ""
    End Sub

    ''' <summary>
    ''' Click is raised only by the user, after Checked already holds the new value. The Checked
    ''' assignment in LoadSettings raises CheckedChanged but not Click, so reloading after a save
    ''' does not save again.
    ''' </summary>
    Private Sub chkInheritDefaultSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInheritDefaultSettings.Click
        Try
            SaveSettings(False)
        Catch ex As Exception
            'Log any exceptions
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)

        End Try
    End Sub

    Private Sub chkPasswordAccessGenerate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPasswordAccessGenerate.CheckedChanged

        Me.txtServerNodePassword.Enabled = Not Me.chkPasswordAccessGenerate.Checked
        Me.lblServerNodePassword.Enabled = Not Me.chkPasswordAccessGenerate.Checked

        If Me.chkPasswordAccessGenerate.Checked Then
            ' The word "GENERATE" in the password box is what SaveSettings stores, and
            ' LoadSettings reads it back as generated password access.
            If Me.txtServerNodePassword.Text <> "GENERATE" Then Me.txtServerNodePassword.Text = "GENERATE"
        Else
            ' Unchecking removes "GENERATE" so it is not saved as a literal password.
            Me.txtServerNodePassword.Text = ""
        End If

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Nothing when built with the parameterless constructor.
    ''' </summary>
    Private m_objSenderForm As frmServerSettings
    Private ReadOnly Property SenderForm() As frmServerSettings
        Get
            Return m_objSenderForm
        End Get
    End Property

    ''' <summary>
    ''' Nothing when built with the parameterless constructor. In VB, Nothing compares equal to "",
    ''' so that case edits the defaults.
    ''' </summary>
    Private m_strServerName As String
    Private ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property

#End Region

End Class
