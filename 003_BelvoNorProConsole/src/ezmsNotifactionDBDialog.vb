''' <summary>
''' Gathers how a database notification is scoped and delivered. Radio buttons pick user databases,
''' system databases or both, and check boxes pick SMTP, event log and SNMP delivery, with an SMTP
''' group chosen from a combo box filled from the server's SMTP groups. The check box handlers
''' enable the group combo and the settings links only while their channel is checked, and the
''' constructor runs them once so the starting state matches. The OK handler rejects SMTP without a
''' real group, and callers read the choices through the read-only properties.
''' </summary>
Public Class ezmsNotifactionDBDialog

#Region "Public Properties"
    ''' <summary>
    ''' True for the all-databases or no-system-databases option, and False when only system
    ''' databases are chosen.
    ''' </summary>
    Public ReadOnly Property NotificationApplyToUserDatabases() As Boolean
        Get
            NotificationApplyToUserDatabases = (radAllSelectedDatabases.Checked Or radNoSystemDb.Checked)
        End Get
    End Property

    ''' <summary>
    ''' The all option sets both this flag and the user flag, while the only-system option sets just
    ''' this one.
    ''' </summary>
    Public ReadOnly Property NotificationApplyToSystemDatabases() As Boolean
        Get
            NotificationApplyToSystemDatabases = (radAllSelectedDatabases.Checked Or radOnlySystemDb.Checked)
        End Get
    End Property


    Public ReadOnly Property NotificationEmail() As Boolean
        Get
            NotificationEmail = chkNotifySmtp.Checked
        End Get
    End Property

    ''' <summary>
    ''' Index 0 holds the placeholder added first by PopulateSmtpGroupList, so the placeholder and
    ''' an unchecked SMTP box both give an empty string instead of a group name.
    ''' </summary>
    Public ReadOnly Property NotificationEmailGroup() As String
        Get
            If NotificationEmail = False Then Return ""
            If cmbSmtpGroup.SelectedIndex = 0 Then
                Return ""
            Else
                Return CStr(cmbSmtpGroup.SelectedItem)
            End If
        End Get
    End Property


    Public ReadOnly Property NotificationEventLog() As Boolean
        Get
            NotificationEventLog = chkNotifyEventLog.Checked
        End Get
    End Property

    Public ReadOnly Property NotificationSnmp() As Boolean
        Get
            NotificationSnmp = chkNotifySnmp.Checked
        End Get
    End Property

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' When bolIsRule is True, all three delivery channels are unchecked and locked, and unchecking
    ''' SMTP and SNMP fires their handlers, which also disable the group combo and both links.
    ''' </summary>
    Public Sub New(ByVal bolIsRule As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateSmtpGroupList()
        ' Called by hand because no change event has fired yet, so the combo and links would not
        ' otherwise match the starting check states.
        chkNotifySmtp_CheckedChanged(Me, Nothing)
        chkNotifySnmp_CheckedChanged(Me, Nothing)

        If bolIsRule = True Then
            chkNotifySmtp.Checked = False
            chkNotifySmtp.Enabled = False

            chkNotifyEventLog.Checked = False
            chkNotifyEventLog.Enabled = False

            chkNotifySnmp.Checked = False
            chkNotifySnmp.Enabled = False
        End If


    End Sub

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Clears first so repeated calls don't duplicate names, then reselects the placeholder at
    ''' index 0. On failure the error is logged and the items added so far are kept.
    ''' </summary>
    Private Sub PopulateSmtpGroupList()
        Try
            Me.cmbSmtpGroup.Items.Clear()
            Me.cmbSmtpGroup.Items.Add("-- SELECT GROUP --")

            For Each grp As Engine.Pro.SmtpGroupSettings In EnterpriseModule.Servers.SqlManageServer.SmtpGroups
                Me.cmbSmtpGroup.Items.Add(grp.Name)
            Next

            Me.cmbSmtpGroup.SelectedItem = "-- SELECT GROUP --"
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub


    Private Sub chkNotifySmtp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNotifySmtp.CheckedChanged

        cmbSmtpGroup.Enabled = chkNotifySmtp.Checked
        lnkEditSmtpGroups.Enabled = chkNotifySmtp.Checked

    End Sub

    Private Sub lnkEditSnmpSettings_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditSnmpSettings.LinkClicked
        Try
            Using srv As New frmServerSettings("SNMP Server Settings")
                srv.ShowDialog(Me)
            End Using
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub lnkEditSmtpGroups_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditSmtpGroups.LinkClicked
        Try
            Using srv As New frmServerSettings("SMTP Recipients")
                srv.ShowDialog(Me)
            End Using
            ' Reloads after the settings window closes so groups edited there appear, which also
            ' resets the selection to the placeholder.
            PopulateSmtpGroupList()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub chkNotifySnmp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNotifySnmp.CheckedChanged
        lnkEditSnmpSettings.Enabled = chkNotifySnmp.Checked
    End Sub


    ''' <summary>
    ''' The validation error is thrown and caught here, so the message box shows and the base OK
    ''' handling is skipped. An empty name and the placeholder both count as no group.
    ''' </summary>
    Protected Overrides Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If chkNotifySmtp.Checked = True AndAlso (cmbSmtpGroup.SelectedItem.ToString = "" Or _
                cmbSmtpGroup.SelectedItem.ToString = "-- SELECT GROUP --") Then
                Throw New Exception("Invalid SMTP group selected")
            End If

            MyBase.BtnOk_Click(sender, e)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
    End Sub

#End Region

End Class
