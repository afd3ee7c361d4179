Imports BelvoNor.Engine.Pro

''' <summary>
''' Edits the SNMP trap receiver (host, port, community) that a server's alerts go to, or the
''' defaults that inheriting servers copy, over 002's SnmpSettings. Built like
''' usrSmtpServerSettings.
''' </summary>
Public Class usrSnmpServerSettings

    Private m_objSenderForm As frmServerSettings
    Private m_strServerName As String

    Private ReadOnly Property SenderForm As frmServerSettings
        Get
            Return m_objSenderForm
        End Get
    End Property

    Private ReadOnly Property ServerName As String
        Get
            Return m_strServerName
        End Get
    End Property

    ''' <summary>
    ''' strServerName left empty makes this an editor of the defaults; bolShowInheritOption only
    ''' hides the check box.
    ''' </summary>
    Public Sub New(ByRef objSenderForm As frmServerSettings, Optional ByVal strServerName As String = "", Optional ByVal bolShowInheritOption As Boolean = True)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        m_objSenderForm = objSenderForm
        m_strServerName = strServerName
        chkInheritDefaultSettings.Visible = bolShowInheritOption

    End Sub

    Private Sub usrSnmpServerSettings_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        LoadSettings()
    End Sub

    Private Sub chkInheritDefaultSettings_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkInheritDefaultSettings.CheckedChanged
        grpSnmpServer.Enabled = Not chkInheritDefaultSettings.Checked
    End Sub

    ''' <summary>
    ''' A user click saves at once, without a message, as in usrSmtpServerSettings.
    ''' </summary>
    Private Sub chkInheritDefaultSettings_Click(sender As Object, e As System.EventArgs) Handles chkInheritDefaultSettings.Click
        SaveSettings(False)
    End Sub

    Private Sub btnSaveSettings_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveSettings.Click
        SaveSettings(True)
    End Sub

    Private Sub SaveSettings(ByVal bolShowMessage As Boolean)
        Try
            If ServerName = "" Then
                Servers.SqlManageServer.SnmpSettings.SetValues("", Trim(txtSnmpCommunity.Text), CInt(numSnmpPort.Value), Trim(txtSnmpHost.Text), False)
            ElseIf chkInheritDefaultSettings.Checked Then
                ' An inheriting server gets a copy of the current defaults, flagged as inherited.
                With Servers.SqlManageServer.SnmpSettings
                    Servers(ServerName).SnmpSettings.SetValues(ServerName, .Community, .Port, .SnmpHost, True)
                End With
            Else
                Servers(ServerName).SnmpSettings.SetValues(ServerName, Trim(txtSnmpCommunity.Text), CInt(numSnmpPort.Value), Trim(txtSnmpHost.Text), False)
            End If

            Dim objThread As New System.Threading.Thread(AddressOf UpdateSnmpServerInherited)
            objThread.Start()

            SenderForm.UpdateInherited()

            If bolShowMessage Then MsgBox("SNMP Server Settings were saved SUCCESSFULLY", MsgBoxStyle.Information)

            LoadSettings()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub LoadSettings()
        Try
            Dim objSettings As SnmpSettings
            If ServerName = "" Then
                objSettings = Servers.SqlManageServer.SnmpSettings
            Else
                objSettings = Servers(ServerName).SnmpSettings
                Me.chkInheritDefaultSettings.Checked = objSettings.InheritDefaults
            End If
            Me.txtSnmpHost.Text = objSettings.SnmpHost
            Me.numSnmpPort.Value = objSettings.Port
            Me.txtSnmpCommunity.Text = objSettings.Community

            ' Setting Checked to the value it already holds raises no event.
            chkInheritDefaultSettings_CheckedChanged(Me, Nothing)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub btnClear_Click(sender As System.Object, e As System.EventArgs) Handles btnClear.Click
        Try
            If MsgBox("Are you sure you wish to remove the SNMP Server settings?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return

            If ServerName = "" Then
                Servers.SqlManageServer.SnmpSettings.ClearValues()
            Else
                If chkInheritDefaultSettings.Checked Then Throw New Exception("Cannot clear an inherited settings")
                Servers(ServerName).SnmpSettings.ClearValues()
            End If

            Dim objThread As New System.Threading.Thread(AddressOf UpdateSnmpServerInherited)
            objThread.Start()

            MsgBox("SNMP Server settings were SUCCESSFULLY removed", MsgBoxStyle.Information)

            LoadSettings()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the defaults to every server that inherits them or has no settings of its own.
    ''' </summary>
    Private Sub UpdateSnmpServerInherited()
        Try
            Dim objDefaults As SnmpSettings = Servers.SqlManageServer.SnmpSettings
            For Each objServer As SQLServer In Servers.Servers.Values
                Try
                    If objServer.SnmpSettings.InheritDefaults OrElse Not objServer.SnmpSettings.HasSettings Then
                        objServer.SnmpSettings.SetValues(objServer.Name, objDefaults.Community, objDefaults.Port, objDefaults.SnmpHost, True)
                    End If
                Catch ex As Exception
                    ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
                End Try
            Next
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
