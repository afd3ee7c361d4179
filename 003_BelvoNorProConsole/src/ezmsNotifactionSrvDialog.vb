' Lets the user choose how a notification is delivered: by email to an SMTP group, to the event
' log, or through SNMP. The constructor fills the group combo with a placeholder followed by the
' configured groups, matches the dependent controls to the checkboxes, and for a rule unchecks and
' locks every channel. The link handlers open the settings window, and after the SMTP one the
' group list is rebuilt. The OK override blocks closing while email is on but no real group is
' picked; callers then read the choices through the read-only properties.
Imports BelvoNor.Engine.Pro

Public Class ezmsNotifactionSrvDialog
    Inherits ezmsPopupDialogOkCancel

#Region " Old code"
    ''' <summary>
    ''' Returns true/false if notification is enabled/disabled.
    ''' </summary>
    Public ReadOnly Property NotificationEmail() As Boolean
        Get
            Return chkNotifySmtp.Checked
        End Get
    End Property

    ''' <summary>
    ''' Returns email group.
    ''' </summary>
    Public ReadOnly Property NotificationEmailGroup() As String
        Get
            ' Returns an empty string when email is off, so callers need not check
            ' NotificationEmail first.
            If Me.NotificationEmail = False Then
                Return ""
            End If

            ' Index 0 holds the placeholder added by PopulateSmtpGroupList, so selecting it counts
            ' as no group.
            If cmbSmtpGroup.SelectedIndex = 0 Then
                Return ""
            Else
                Return CType(cmbSmtpGroup.SelectedItem, String)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns true/false if eventlog notification is enabled/disabled.
    ''' </summary>
    Public ReadOnly Property NotificationEventLog() As Boolean
        Get
            Return chkNotifyEventLog.Checked
        End Get
    End Property

    ''' <summary>
    ''' Returns true/false if SNMP notification is enabled/disabled.
    ''' </summary>
    Public ReadOnly Property NotificationSnmp() As Boolean
        Get
            Return chkNotifySnmp.Checked
        End Get
    End Property


    Public Sub New(ByVal bolIsRule As Boolean)
        Me.InitializeComponent()

        ' Populate lists.
        PopulateSmtpGroupList()

        ' The handlers are called directly so the combo and links start enabled or disabled to
        ' match the checkboxes' initial states; later Checked changes raise CheckedChanged on
        ' their own.
        chkNotifySmtp_CheckedChanged(Me, Nothing)
        chkNotifySnmp_CheckedChanged(Me, Nothing)

        ' Check input request.
        If bolIsRule = True Then
            ' For a rule all three channels are cleared and locked, so every Notification property
            ' returns False and the group is an empty string.
            chkNotifySmtp.Checked = False
            chkNotifySmtp.Enabled = False

            chkNotifyEventLog.Checked = False
            chkNotifyEventLog.Enabled = False

            chkNotifySnmp.Checked = False
            chkNotifySnmp.Enabled = False
        End If
    End Sub

#End Region
    Private Sub PopulateSmtpGroupList()
        Try
            ' Clear the list.
            cmbSmtpGroup.Items.Clear()
            ' The placeholder goes in first so it sits at index 0, which NotificationEmailGroup
            ' and BtnOk_Click both treat as no selection.
            cmbSmtpGroup.Items.Add("-- SELECT GROUP --")

            Dim scn As SmtpGroupSettings
            For Each scn In Servers.SqlManageServer.SmtpGroups
                ' Add items categorized by type.
                cmbSmtpGroup.Items.Add(scn.Name)
            Next scn

            cmbSmtpGroup.SelectedItem = "-- SELECT GROUP --"
        Catch ex As Exception
            ' On failure the error is logged and the combo keeps whatever items were added before
            ' it.
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)


        End Try
    End Sub

    Private Sub chkNotifySmtp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotifySmtp.CheckedChanged
        cmbSmtpGroup.Enabled = chkNotifySmtp.Checked
        lnkEditSmtpGroups.Enabled = chkNotifySmtp.Checked
    End Sub

    Private Sub lnkEditSnmpSettings_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditSnmpSettings.LinkClicked
        Try
            Using dlg As New frmServerSettings("SNMP Server Settings")
                dlg.ShowDialog(Me)
            End Using

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)

        End Try
    End Sub

    Private Sub lnkEditSmtpGroups_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditSmtpGroups.LinkClicked
        Try
            ' The list is rebuilt after the settings window closes so group edits appear, which
            ' also resets the selection to the placeholder.
            Using dlg As New frmServerSettings("SMTP Recipients")
                dlg.ShowDialog(Me)
            End Using

            ' Populate lists.
            PopulateSmtpGroupList()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)

        End Try
    End Sub

    Private Sub chkNotifySnmp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNotifySnmp.CheckedChanged
        lnkEditSnmpSettings.Enabled = chkNotifySnmp.Checked
    End Sub

    Protected Overloads Overrides Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            ' Throwing sends the invalid case to the Catch below, so the user sees the message and
            ' MyBase.BtnOk_Click is never reached.
            If chkNotifySmtp.Checked = True AndAlso (cmbSmtpGroup.SelectedItem.ToString = "" Or cmbSmtpGroup.SelectedItem.ToString = "-- SELECT GROUP --") Then
                Throw New Exception("Invalid SMTP group selected")
            End If

            MyBase.BtnOk_Click(sender, e)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

End Class
