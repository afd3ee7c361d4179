' A wizard dialog that collects settings for applying a maintenance suite and notification rules,
' for servers and for databases, to a tree selection passed in at construction. The constructor
' fills the suite, rule and SMTP group drop-downs, each with a placeholder at index 0, and then
' calls ValidateControls to set the initial enabled state of every control. Check-box and combo
' events keep controls enabled or disabled and call ValidAction, which decides whether Finish is
' enabled. The read-only properties expose the choices, and each returns "" or False when its
' parent check box is cleared. The summary tab renders ToStringHTML into an HTML view, and its
' preview link opens ezmsAttachmentPreview over every database of the selected servers.
Imports WeifenLuo.WinFormsUI.Docking
Imports BelvoNor.Enterprise
Imports BelvoNor.Enterprise.LicenseManager
Imports BelvoNor.Enterprise.UI.Dialogs
Imports System.ComponentModel
Imports BelvoNor.Enterprise.UI.Activities
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Components
Partial Public Class ezmsFastImplementationWizard
#Region " MEMBERS "
    ''' <summary>
    ''' Stays False through the constructor and becomes True in the Load handler. The handlers that
    ''' test it ignore the selection and check events raised while the constructor fills and selects
    ''' drop-down items.
    ''' </summary>
    Private m_bolLoaded As Boolean = False
    ''' <summary>
    ''' Holds the tree selection given to the constructor. Both preview paths read it through
    ''' SelectedItems, and the summary link expands it into per-database entries.
    ''' </summary>
    Private m_colSelectedItems As TreeSelectionCollection
    ''' <summary>
    ''' Always the last entry of both SMTP group lists. Picking it opens the SMTP recipients
    ''' settings dialog and then rebuilds both lists.
    ''' </summary>
    Private Const c_strModify As String = "Modify..."
#End Region
#Region " CONSTRUCTOR "
    ''' <summary>
    ''' The order matters: the controls must exist before the lists are filled. ValidateControls
    ''' runs last so that the enabled states and Finish reflect the placeholder selections the
    ''' populate methods leave behind.
    ''' </summary>
    Public Sub New(ByVal colSelectedItems As TreeSelectionCollection)
        InitializeComponent()
        m_colSelectedItems = colSelectedItems

        PopulateMaintenanceSuiteList()
        PopulateNotificationSuiteServerList()
        PopulateNotificationSuiteDatabaseList()
        PopulateSmtpList()
        ' Called directly, with Nothing as the event args, to apply the same enabling rules the
        ' events apply later. At this point m_bolLoaded is still False.
        ValidateControls(Me, Nothing)
    End Sub
#End Region
#Region " PROPS "
    Public ReadOnly Property MaintenanceApply() As Boolean
        Get
            Return chkMaintenanceApply.Checked
        End Get
    End Property
    ''' <summary>
    ''' Returns the selected suite text only while maintenance is applied. It needs the combo to
    ''' have a selection, which PopulateMaintenanceSuiteList sets to the "Let BelvoNor Decide..."
    ''' entry.
    ''' </summary>
    Public ReadOnly Property MaintenanceApplySuiteName() As String
        Get
            If MaintenanceApply Then
                Return cmbMaintenanceApplySuiteName.SelectedItem.ToString
            End If
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' False whenever maintenance is not applied, whatever the state of the sub-box.
    ''' </summary>
    Public ReadOnly Property MaintenanceApplyToSystemDatabases() As Boolean
        Get
            If MaintenanceApply = False Then Return False
            Return chkMaintenanceApplyToSystemDatabases.Checked
        End Get
    End Property
    ''' <summary>
    ''' The server properties below cascade from this box. With it cleared, the rule name is "" and
    ''' e-mail, SNMP and event log are False. The e-mail group also needs
    ''' NotificationApplyServerEmail. For example, with the server box checked and e-mail cleared,
    ''' the group is "".
    ''' </summary>
    Public ReadOnly Property NotificationApplyToServer() As Boolean
        Get
            Return chkNotificationApplyToServer.Checked
        End Get
    End Property

    Public ReadOnly Property NotificationApplyServerRuleName() As String
        Get
            If NotificationApplyToServer = False Then Return ""
            Return cmbNotificationServerRuleName.SelectedItem.ToString()
        End Get
    End Property

    Public ReadOnly Property NotificationApplyServerEmail() As Boolean
        Get
            If NotificationApplyToServer = False Then Return False
            Return chkNotificationServerEmail.Checked
        End Get
    End Property

    ''' <summary>
    ''' Returns the text as shown, so with the placeholder still selected the result is "-- SELECT
    ''' GROUP --", not "".
    ''' </summary>
    Public ReadOnly Property NotificationApplyServerEmailGroup() As String
        Get
            If NotificationApplyServerEmail = False Then Return ""
            Return cmbNotificationServerEmailGroup.SelectedItem.ToString()
        End Get
    End Property

    Public ReadOnly Property NotificationApplyServerSnmp() As Boolean
        Get
            If NotificationApplyToServer = False Then Return False
            Return chkNotificationServerSnmp.Checked
        End Get
    End Property

    Public ReadOnly Property NotificationApplyServerEventLog() As Boolean
        Get
            If NotificationApplyToServer = False Then Return False
            Return chkNotificationServerEventLog.Checked
        End Get
    End Property


    ''' <summary>
    ''' The database properties follow the same cascade as the server ones, keyed on the cm check
    ''' box instead of chkNotificationApplyToServer.
    ''' </summary>
    Public ReadOnly Property NotificationApplyToDatabases() As Boolean
        Get
            Return cm.Checked
        End Get
    End Property

    Public ReadOnly Property NotificationApplyDatabaseRuleName() As String
        Get
            If NotificationApplyToDatabases = False Then Return ""
            Return cmbNotificationDatabaseRuleName.SelectedItem.ToString()
        End Get
    End Property

    Public ReadOnly Property NotificationApplyDatabaseEmail() As Boolean
        Get
            If NotificationApplyToDatabases = False Then Return False
            Return chkNotificationDatabaseEmail.Checked
        End Get
    End Property

    Public ReadOnly Property NotificationApplyDatabaseEmailGroup() As String
        Get
            If NotificationApplyDatabaseEmail = False Then Return ""
            Return cmbNotificationDatabaseEmailGroup.SelectedItem.ToString()
        End Get
    End Property

    Public ReadOnly Property NotificationApplyDatabaseSnmp() As Boolean
        Get
            If NotificationApplyToDatabases = False Then Return False
            Return chkNotificationDatabaseSnmp.Checked
        End Get
    End Property

    Public ReadOnly Property NotificationApplyDatabaseEventLog() As Boolean
        Get
            If NotificationApplyToDatabases = False Then Return False
            Return chkNotificationDatabaseEventLog.Checked
        End Get
    End Property
    ''' <summary>
    ''' Gated only by cm and not by the rule name, matching how the handlers enable its check box.
    ''' </summary>
    Public ReadOnly Property NotificationApplyToSystemDatabases() As Boolean
        Get
            If NotificationApplyToDatabases = False Then Return False
            Return chkNotificationDatabaseApplyToSystem.Checked
        End Get
    End Property
    ''' <summary>
    ''' A private accessor over the constructor's collection with no setter, so the selection stays
    ''' fixed for the life of the dialog.
    ''' </summary>
    Private ReadOnly Property SelectedItems() As TreeSelectionCollection
        Get
            Return m_colSelectedItems
        End Get
    End Property
#End Region
#Region " FUNCTIONS "
    ''' <summary>
    ''' Index 0 is the "Let BelvoNor Decide..." entry. ToStringHTML offers its preview link only
    ''' while that index is selected.
    ''' </summary>
    Private Sub PopulateMaintenanceSuiteList()

        Try
            ' Clearing first keeps the placeholder at index 0 if the list is filled again.
            cmbMaintenanceApplySuiteName.Items.Clear()


            cmbMaintenanceApplySuiteName.Items.Add("Let BelvoNor Decide...")
            'Lets fille all the items first at the dropdown
            Dim i As MaintenanceSuite
            ' Suite names are added in the order in which the MaintenanceSuites collection
            ' enumerates them. If enumeration fails, the error is logged and the combo keeps
            ' whatever was added before the failure.
            For Each i In EnterpriseModule.Servers.SqlManageServer.SQLManage.MaintenanceSuites
                cmbMaintenanceApplySuiteName.Items.Add(i.Name)
            Next

            cmbMaintenanceApplySuiteName.SelectedItem = "Let BelvoNor Decide..."

        Catch ex As Exception
            'DEFAULT EXCEPTION HANDLING
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Server rules come from AlertRules keyed by the SERVER applies-to value. The "BelvoNor
    ''' Defaults..." text added first is the literal that ValidAction and ValidateControls compare
    ''' against, so the three must stay identical.
    ''' </summary>
    Private Sub PopulateNotificationSuiteServerList()
        Try
            cmbNotificationServerRuleName.Items.Clear()

            cmbNotificationServerRuleName.Items.Add("BelvoNor Defaults...")
            'Lets fille all the items first at the dropdown
            For Each i As AlertCfgRule In EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(CustomAlertDefinition.AlertAppliesToEnum.SERVER).Values
                cmbNotificationServerRuleName.Items.Add(i.Name)
            Next

            cmbNotificationServerRuleName.SelectedItem = "BelvoNor Defaults..."
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Same shape as the server list, but filtered to DATABASE rules. Its placeholder text must
    ''' match the literal tested in ValidateControls and ValidAction.
    ''' </summary>
    Private Sub PopulateNotificationSuiteDatabaseList()
        Try
            cmbNotificationDatabaseRuleName.Items.Clear()

            cmbNotificationDatabaseRuleName.Items.Add("BelvoNor Defaults...")
            'Lets fille all the items first at the dropdown
            For Each i As AlertCfgRule In EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertCfgManager.AlertRules(CustomAlertDefinition.AlertAppliesToEnum.DATABASE).Values
                cmbNotificationDatabaseRuleName.Items.Add(i.Name)
            Next

            cmbNotificationDatabaseRuleName.SelectedItem = "BelvoNor Defaults..."
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally

        End Try
    End Sub
    'lnkPreviewMaintenance_LinkClicked
    Private Sub lnkPreviewMaintenance_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ' Opens the preview over the selection exactly as passed in, with every flag argument
        ' True. The summary link, by contrast, expands to databases and passes the system-database
        ' box.
        Try
            Dim frmX As New ezmsAttachmentPreview(Me.SelectedItems, True, True, True, True, True)
            frmX.ShowDialog(Me)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Each list gets the placeholder at index 0, then the groups in SmtpGroups order, then
    ''' "Modify..." last. For example, two groups give placeholder, first, second and "Modify..." at
    ''' indexes 0 to 3. Both lists are rebuilt together, so a refresh resets both selections to the
    ''' placeholder.
    ''' </summary>
    Private Sub PopulateSmtpList()
        Try
            cmbNotificationDatabaseEmailGroup.Items.Clear()
            cmbNotificationServerEmailGroup.Items.Clear()
            cmbNotificationDatabaseEmailGroup.Items.Add("-- SELECT GROUP --")
            cmbNotificationServerEmailGroup.Items.Add("-- SELECT GROUP --")
            'Lets fille all the items first at the dropdown
            For Each i As SmtpGroupSettings In EnterpriseModule.Servers.SqlManageServer.SmtpGroups
                cmbNotificationDatabaseEmailGroup.Items.Add(i.Name)
                cmbNotificationServerEmailGroup.Items.Add(i.Name)
            Next
            cmbNotificationDatabaseEmailGroup.Items.Add(c_strModify)
            cmbNotificationServerEmailGroup.Items.Add(c_strModify)

            cmbNotificationDatabaseEmailGroup.SelectedItem = "-- SELECT GROUP --"
            cmbNotificationServerEmailGroup.SelectedItem = "-- SELECT GROUP --"
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally

        End Try
    End Sub
    Private Sub cmbSMTPGroupServer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNotificationServerEmailGroup.SelectedIndexChanged
        Try
            ' Ignores the events raised while PopulateSmtpList runs in the constructor, so the
            ' settings dialog cannot open before the wizard is shown.
            If m_bolLoaded = False Then Exit Sub
            ' ValidAction checks both e-mail groups, so a group picked here cannot enable Finish
            ' while the other checked e-mail box still has the placeholder.
            ValidAction()
            If cmbNotificationServerEmailGroup.SelectedItem.ToString = c_strModify Then
                ' Using disposes the settings dialog once it closes, before the lists are reloaded
                ' so that groups changed there appear.
                Using frmX As New frmServerSettings("SMTP Recipients")
                    frmX.ShowDialog(Me)
                End Using
                ' Rebuilding puts this combo back on the placeholder, so "Modify..." does not stay
                ' selected after the dialog closes.
                PopulateSmtpList()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private Sub cmbSMTPGroupDB_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNotificationDatabaseEmailGroup.SelectedIndexChanged
        Try
            ' Same guard as the server combo, for the same constructor-time selection.
            If m_bolLoaded = False Then Exit Sub
            ValidAction()
            If cmbNotificationDatabaseEmailGroup.SelectedItem.ToString = c_strModify Then
                Using frmX As New frmServerSettings("SMTP Recipients")
                    frmX.ShowDialog(Me)
                End Using
                ' Refreshes both group lists, which also resets the server combo's selection.
                PopulateSmtpList()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private Sub chkNotifySmtpServer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNotificationServerEmail.CheckedChanged
        Try
            If m_bolLoaded = False Then Exit Sub
            ' Enables the group combo from the e-mail box alone.
            ' chkNotificationServer_CheckedChanged also handles this event and adds the server-box
            ' condition.
            cmbNotificationServerEmailGroup.Enabled = chkNotificationServerEmail.Checked
            ValidAction()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private Sub chkNotifySmtpDB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNotificationDatabaseEmail.CheckedChanged
        Try
            ' Runs for the same event as chkNotificationDB_CheckedChanged, and both set this
            ' combo's Enabled.
            ValidAction()
            cmbNotificationDatabaseEmailGroup.Enabled = chkNotificationDatabaseEmail.Checked
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region
#Region " EVENTS "
    Private Sub HtmlWindow1_LinkClicked(ByVal sender As Object, ByVal args As HTMLayout.LinkClickedEventArgs) Handles HtmlWindow1.LinkClicked
        ' Returns for any notification outside the sinking phase, so only that phase reaches the
        ' switch.
        If args.Sinking = False Then Exit Sub
        Try
            ' Only "Preview_Maitenance" is handled, matching the href written by ToStringHTML. Any
            ' other URL does nothing.
            Select Case args.Url
                Case "Preview_Maitenance"
                    Dim tsc As New TreeSelectionCollection()
                    ' Each selected entry is expanded to every database on its server, recorded as
                    ' a Database-type selection that copies the entry's group and server names.
                    ' Two entries naming the same server call Add for that server's databases
                    ' twice.
                    For Each ts As TreeSelection In Me.SelectedItems
                        For Each db As Database In EnterpriseModule.Servers(ts.ServerName).Databases.Values
                            tsc.Add(TreeSelection.TreeSelectionTypeEnum.Database, ts.GroupName, ts.ServerName, db.Name, "", db)
                        Next
                    Next
                    ' Passes the maintenance system-database box as the last flag. The other flags
                    ' are fixed at True.
                    Dim ATP As New ezmsAttachmentPreview(tsc, True, True, True, True, chkMaintenanceApplyToSystemDatabases.Checked)
                    ATP.ShowDialog(Me)
            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private Sub tabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabControl1.SelectedIndexChanged
        Try
            ' The summary is rebuilt every time its tab is selected, so it reflects the current
            ' choices. Other tabs fall through with no action.
            Dim strSelectedTabName As String = tabControl1.SelectedTab.Name
            Select Case strSelectedTabName
                Case "TabSummary"
                    ' Replaces the whole view text. The empty catch leaves the previous text in
                    ' place if building fails.
                    HtmlWindow1.Text = "<body style='font-family:Tahoma; font-size: 8pt; cursor: default;'><table boder=0><tr height=50%><td>" & Me.ToStringHTML() & "</tr></td><tr><FONT COLOR='#736F6E'>" & "Click the ""Finish"" button to perform the operation with the above settings" & "</font></tr></table></body>"
            End Select
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Builds the HTML fragment by concatenation, reading combos only where their section is
    ''' checked. On error it logs and returns "", which the summary tab still wraps in its table.
    ''' </summary>
    Public Function ToStringHTML() As String
        Try
            Dim strResult As String = ""
            strResult += "<center> Fast Implementation Settings </center>"
            strResult += "<br>"

            strResult += "Maitenance Suite  : <span style='color:blue;'>"
            If chkMaintenanceApply.Checked Then
                strResult += "Enabled"
            Else
                strResult += "Disabled"
            End If
            If chkMaintenanceApply.Checked Then
                strResult += "</span><br>"
                strResult += "Maitenance Suite Name  : <span style='color:blue;'>"
                strResult += cmbMaintenanceApplySuiteName.SelectedItem.ToString
                strResult += "</span><br>"
                ' The preview shows the defaults, so only their entry offers it.
                If cmbMaintenanceApplySuiteName.SelectedIndex = 0 Then strResult += "<a id='Preview_Maitenance' href='Preview_Maitenance'> Click To Preview..</a></br>"
            End If
            ' Closes the maintenance value span whether or not the suite lines were added.
            strResult += "</span><br>"

            strResult += "Server Notification Suite  : <span style='color:blue;'>"
            If chkNotificationApplyToServer.Checked Then
                strResult += "Enabled"
            Else
                strResult += "Disabled"
            End If
            If chkNotificationApplyToServer.Checked Then
                strResult += "</span><br>"
                strResult += "Notification Suite Name  : <span style='color:blue;'>"
                ' Reads SelectedItem directly, so the text shown is the rule name or the "BelvoNor
                ' Defaults..." placeholder.
                strResult += cmbNotificationServerRuleName.SelectedItem.ToString
                strResult += "</span><br>"
            End If

            If chkNotificationServerEmail.Checked Then
                ' "Not Selected" appears only when the placeholder is picked and the server box is
                ' checked; otherwise the selected text itself is printed. For example, e-mail
                ' checked, server cleared and index 0 prints "-- SELECT GROUP --".
                If cmbNotificationServerEmailGroup.SelectedIndex = 0 And chkNotificationApplyToServer.Checked Then
                    strResult += "</span><br>"
                    strResult += "SMTP Group Name  : <span style='color:blue;'>"
                    strResult += "Not Selected"
                    strResult += "</span><br>"
                Else
                    strResult += "</span><br>"
                    strResult += "SMTP Group Name  : <span style='color:blue;'>"
                    strResult += cmbNotificationServerEmailGroup.SelectedItem.ToString
                    strResult += "</span><br>"
                End If


                ' The event log and SNMP lines appear only while the e-mail box is checked. Each
                ' always prints its label, followed by "Enabled" or nothing.
                strResult += "Server Write to Event Log   : <span style='color:blue;'>"
                If chkNotificationServerEventLog.Checked Then
                    strResult += "Enabled"
                End If

                strResult += "Server Send to SNMP Host   : <span style='color:blue;'>"
                If chkNotificationServerSnmp.Checked Then
                    strResult += "Enabled"
                End If
            End If

            strResult += "</span><br>"

            strResult += "Apply All Database Notification Suite  : <span style='color:blue;'>"
            ' Reads cm directly rather than NotificationApplyToDatabases, with the same result.
            If cm.Checked Then
                strResult += "Enabled"
            Else
                strResult += "Disabled"
            End If
            If cm.Checked Then
                strResult += "</span><br>"
                strResult += "Notification Suite Name  : <span style='color:blue;'>"
                strResult += cmbNotificationDatabaseRuleName.SelectedItem.ToString
                strResult += "</span><br>"
            End If

            If chkNotificationDatabaseEmail.Checked Then
                ' Unlike the server test, this "Not Selected" branch does not look at cm, so the
                ' placeholder index alone chooses it.
                If cmbNotificationDatabaseEmailGroup.SelectedIndex = 0 Then
                    strResult += "</span><br>"
                    strResult += "SMTP Group Name  : <span style='color:blue;'>"
                    strResult += "Not Selected"
                    strResult += "</span><br>"
                Else
                    strResult += "</span><br>"
                    strResult += "SMTP Group Name  : <span style='color:blue;'>"
                    strResult += cmbNotificationDatabaseEmailGroup.SelectedItem.ToString
                    strResult += "</span><br>"
                End If

                ' Like the server block, these lines depend on the database e-mail box being
                ' checked.
                strResult += "Database Write to Event Log   : <span style='color:blue;'>"
                If chkNotificationDatabaseEventLog.Checked Then
                    strResult += "Enabled"
                End If


                strResult += "Database Send to SNMP Host   : <span style='color:blue;'>"
                If chkNotificationDatabaseSnmp.Checked Then
                    strResult += "Enabled"
                End If
            End If

            Return strResult
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Handles both the server box and the server e-mail box. It does not look at the selected rule
    ''' name, unlike ValidateControls, which is wired only to the server box of the two.
    ''' </summary>
    Private Sub chkNotificationServer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNotificationApplyToServer.CheckedChanged, chkNotificationServerEmail.CheckedChanged
        Try
            ' ValidAction reads Checked values, selections and the properties, not Enabled, so
            ' calling it before the enabling steps gives the same result.
            ValidAction()
            cmbNotificationServerRuleName.Enabled = chkNotificationApplyToServer.Checked
            chkNotificationServerEmail.Enabled = chkNotificationApplyToServer.Checked
            ' The group combo needs both boxes. For example, server checked with e-mail cleared
            ' leaves it disabled.
            cmbNotificationServerEmailGroup.Enabled = (chkNotificationApplyToServer.Checked = True And chkNotificationServerEmail.Checked = True)
            chkNotificationServerEventLog.Enabled = chkNotificationApplyToServer.Checked
            chkNotificationServerSnmp.Enabled = chkNotificationApplyToServer.Checked
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' cm.CheckedChanged also runs ValidateControls, which adds the "BelvoNor Defaults..."
    ''' condition to these same controls.
    ''' </summary>
    Private Sub chkNotificationDB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNotificationDatabaseEmail.CheckedChanged, cm.CheckedChanged
        Try
            ' Recomputes Finish first. As in the server handler, the enabling steps that follow do
            ' not change what ValidAction reads.
            ValidAction()
            cmbNotificationDatabaseRuleName.Enabled = cm.Checked
            chkNotificationDatabaseEmail.Enabled = cm.Checked
            cmbNotificationDatabaseEmailGroup.Enabled = (cm.Checked = True And chkNotificationDatabaseEmail.Checked = True)
            chkNotificationDatabaseEventLog.Enabled = cm.Checked
            chkNotificationDatabaseSnmp.Enabled = cm.Checked
            ' The system-database box follows cm alone, here and in ValidateControls.
            chkNotificationDatabaseApplyToSystem.Enabled = cm.Checked
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private Sub chkMaitenance_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMaintenanceApply.CheckedChanged
        Try
            ' Toggling maintenance alone can enable Finish, since it is one of the three sections
            ' ValidAction accepts.
            ValidAction()
            cmbMaintenanceApplySuiteName.Enabled = chkMaintenanceApply.Checked
            chkMaintenanceApplyToSystemDatabases.Enabled = chkMaintenanceApply.Checked
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Finish needs at least one of the three sections applied, and no e-mail box in use with the
    ''' defaults whose group is still the placeholder (a named rule does not use the group). The
    ''' e-mail handlers and ValidateControls use this too.
    ''' </summary>
    Private Sub ValidAction()
        Try
            ' The outer And and Or are not short-circuit, so all three parts run. Inside them,
            ' AndAlso stops at the e-mail property, which is already False when its section is
            ' off, so the rule-name property and its SelectedItem read are skipped. For example,
            ' server and e-mail checked, defaults rule and group index 0 disable Finish; group
            ' index 1 enables it.
            If (chkMaintenanceApply.Checked = True Or chkNotificationApplyToServer.Checked = True Or cm.Checked = True) _
                And Not (NotificationApplyServerEmail AndAlso NotificationApplyServerRuleName = "BelvoNor Defaults..." AndAlso cmbNotificationServerEmailGroup.SelectedIndex = 0) _
                And Not (NotificationApplyDatabaseEmail AndAlso NotificationApplyDatabaseRuleName = "BelvoNor Defaults..." AndAlso cmbNotificationDatabaseEmailGroup.SelectedIndex = 0) Then
                btnFinish.Enabled = True
            Else
                btnFinish.Enabled = False
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private Sub ezmsFastImplementationWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load fires when the form is first shown, after the constructor. From then on the guarded
        ' handlers respond to user changes.
        m_bolLoaded = True
    End Sub
    ''' <summary>
    ''' Wired to the three section boxes and the suite and rule combos, and also called once from
    ''' the constructor. The bare catch at the end swallows any failure without logging.
    ''' </summary>
    Private Sub ValidateControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkNotificationApplyToServer.CheckedChanged, chkMaintenanceApply.CheckedChanged, cmbNotificationServerRuleName.SelectedValueChanged, cmbMaintenanceApplySuiteName.SelectedValueChanged, cmbNotificationDatabaseRuleName.SelectedValueChanged, cm.CheckedChanged
        Try
            ' The maintenance combo and its system-database box follow the maintenance box alone,
            ' whatever suite is chosen.
            cmbMaintenanceApplySuiteName.Enabled = chkMaintenanceApply.Checked
            chkMaintenanceApplyToSystemDatabases.Enabled = chkMaintenanceApply.Checked

            cmbNotificationServerRuleName.Enabled = chkNotificationApplyToServer.Checked
            ' The options for each channel are enabled only while the built-in "BelvoNor
            ' Defaults..." entry is selected. A named rule keeps e-mail, event log and SNMP
            ' disabled. SelectedItem is an Object here, so the comparison is late-bound against
            ' the text.
            chkNotificationServerEmail.Enabled = (chkNotificationApplyToServer.Checked = True And cmbNotificationServerRuleName.SelectedItem = "BelvoNor Defaults...")
            cmbNotificationServerEmailGroup.Enabled = (chkNotificationApplyToServer.Checked = True And cmbNotificationServerRuleName.SelectedItem = "BelvoNor Defaults..." And chkNotificationServerEmail.Checked = True)
            chkNotificationServerEventLog.Enabled = (chkNotificationApplyToServer.Checked = True And cmbNotificationServerRuleName.SelectedItem = "BelvoNor Defaults...")
            chkNotificationServerSnmp.Enabled = (chkNotificationApplyToServer.Checked = True And cmbNotificationServerRuleName.SelectedItem = "BelvoNor Defaults...")

            ' The rule combo follows cm alone, so a rule can be changed back to the defaults while
            ' the channel options are disabled.
            cmbNotificationDatabaseRuleName.Enabled = cm.Checked
            chkNotificationDatabaseEmail.Enabled = (cm.Checked = True And cmbNotificationDatabaseRuleName.SelectedItem = "BelvoNor Defaults...")
            cmbNotificationDatabaseEmailGroup.Enabled = (cm.Checked = True And cmbNotificationDatabaseRuleName.SelectedItem = "BelvoNor Defaults..." And chkNotificationDatabaseEmail.Checked = True)
            chkNotificationDatabaseEventLog.Enabled = (cm.Checked = True And cmbNotificationDatabaseRuleName.SelectedItem = "BelvoNor Defaults...")
            chkNotificationDatabaseSnmp.Enabled = (cm.Checked = True And cmbNotificationDatabaseRuleName.SelectedItem = "BelvoNor Defaults...")
            ' Not tied to the rule name, so it stays usable with a named database rule.
            chkNotificationDatabaseApplyToSystem.Enabled = cm.Checked

            ' The rule of ValidAction: at least one section applied and no e-mail group left on
            ' the placeholder.
            ValidAction()
        Catch
        End Try
    End Sub
#End Region 

End Class
