Option Explicit On 
Option Strict On
Imports System.IO
Imports System.Text

Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Pro.SMOExtended

''' <summary>
''' Task page of the backup and restore center, drawn as HTML into HtmlWindow1. Link ids in the
''' generated markup are dispatched by HtmlWindow1_LinkClicked, and images named res:... are served
''' from Resource_Reports by HtmlWindow1_ResourceRequested. The page is redrawn on load, on tree
''' selection and after disaster recovery rule changes.
''' </summary>
Public Class frmBackupRestoreCenterTasks

#Region "Private Vars"

    ''' <summary>
    ''' Set to True at the end of every DrawBackupRestoreTasks call, whether or not the drawing
    ''' succeeded.
    ''' </summary>
    Private m_bolDrawn As Boolean = False

#End Region

#Region "CTor"

    ''' <summary>
    ''' LinkClicked is wired here with AddHandler, while ResourceRequested uses a Handles clause.
    ''' Adding this handler a second time would run each link task twice per click.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler HtmlWindow1.LinkClicked, AddressOf HtmlWindow1_LinkClicked

    End Sub

#End Region

#Region "Member functions"

    ''' <summary>
    ''' The base handler runs first. The page is rebuilt only while the form is visible; the Load
    ''' handler also draws it.
    ''' </summary>
    Public Overrides Sub GlobalTreeServer_TreeAfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        MyBase.GlobalTreeServer_TreeAfterSelect(sender, e)
        If Not Me.Visible Then
            Exit Sub
        End If
        Try
            Me.DrawBackupRestoreTasks()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the whole page in one StringBuilder and assigns it to HtmlWindow1 only at the end, so
    ''' a failure part way leaves the previous page shown and the error is only logged. The sections
    ''' come in this order: restore tasks, scheduled backup tasks, immediate backup tasks, then the
    ''' disaster recovery rules from DrpRulesHtml.
    ''' </summary>
    Private Sub DrawBackupRestoreTasks()

        Try
            Dim sbTxt As New StringBuilder

            sbTxt.Append("<html><head><meta content=""text/html; charset=utf-8"" http-equiv=""content-type"" /><title></title></head><body>")

            Dim strDisableBackups As String
            Dim strDisableBackups_bw As String
            Dim strSelectedBackups_text As String
            Dim strSelectedRestores_text As String
            Dim strDisableRestores As String
            Dim strDisableRestores_bw As String

            Dim strRestorelnkName As String
            Dim strRestoreTitle1 As String
            Dim strRestoreTitle2 As String
            Dim strRestoreTitleid1 As String
            Dim strRestoreTitleid2 As String
            Dim strRestoreTitleid3 As String
            Dim strRestoreTitle_NEW As String


            ' The defaults describe the disabled state: a gray style plus the disabled attribute
            ' on links, a _bw suffix on icon names (res:data_table_mid becomes
            ' res:data_table_mid_bw), and a red note. The selection check below clears them only
            ' for the sections that apply.
            strDisableBackups = " style='color: Gray;' disabled"
            strDisableBackups_bw = "_bw"
            strSelectedBackups_text = " <font style='color: Red;'> * Immediate backup options are only available for database(s) selection</font>"
            strDisableRestores = " style='color: Gray;' disabled"
            strDisableRestores_bw = "_bw"
            strSelectedRestores_text = " <font style='color: Red;'> * Restore features are only available for single database or server selection</font>"
            ' Restore links start with database wording and lnkRestore ids. A single server
            ' selection swaps both for the create-new-database wording and lnkCreateFrom ids.
            strRestorelnkName = "Restore database"
            strRestoreTitle1 = "Restore database"
            strRestoreTitle2 = "Restore database to"
            strRestoreTitleid1 = "lnkRestoreRegistered"
            strRestoreTitleid2 = "lnkRestoreExternal"
            strRestoreTitleid3 = "lnkRestorePot"
            strRestoreTitle_NEW = ""

            ' With no selection, everything stays disabled. One database enables both the restore
            ' and the immediate backup links. One server enables only the restores, in their
            ' create-new form. One item of any other type enables nothing.
            Select Case Me.SelectedItems.Count
                Case 0
                Case 1
                    Select Case Me.SelectedItems.Item(0).SelectionType
                        Case TreeSelection.TreeSelectionTypeEnum.Database
                            strDisableBackups = ""
                            strDisableBackups_bw = ""
                            strSelectedBackups_text = " <font style='color: Green;'> [Current selection: Database '" & Me.SelectedItems.Item(0).DatabaseName & "' on server '" & Me.SelectedItems.Item(0).ServerName & "']"

                            strDisableRestores = ""
                            strDisableRestores_bw = ""
                            strSelectedRestores_text = " <font style='color: Green;'> [Current selection: Database '" & Me.SelectedItems.Item(0).DatabaseName & "' on server '" & Me.SelectedItems.Item(0).ServerName & "']"

                        Case TreeSelection.TreeSelectionTypeEnum.Server
                            strDisableRestores = ""
                            strDisableRestores_bw = ""
                            strSelectedRestores_text = " <font style='color: Green;'> [Current selection: Server '" & Me.SelectedItems.Item(0).ServerName & "']"

                            strRestoreTitleid1 = "lnkCreateFromRegistered"
                            strRestoreTitleid2 = "lnkCreateFromExternal"
                            strRestoreTitleid3 = "lnkCreateFromPot"

                            strRestorelnkName = "Create <B>NEW</B> database"
                            strRestoreTitle1 = "Create <B>NEW</B> database"
                            strRestoreTitle2 = "Create <B>NEW</B> database from"

                            strRestoreTitle_NEW = "NEW "

                    End Select

                ' With two or more items, only the first item's type is checked. A database there
                ' enables immediate backups with the Multiple databases note, while restores stay
                ' disabled. For three selected databases, the backup links are live and the
                ' restore links are gray.
                Case Else
                    Select Case Me.SelectedItems.Item(0).SelectionType
                        Case TreeSelection.TreeSelectionTypeEnum.Database
                            strDisableBackups = ""
                            strDisableBackups_bw = ""
                            strSelectedBackups_text = " <font style='color: Green;'> [Current selection: Multiple databases]"
                    End Select
            End Select

            ' box_head and box_foot are markup strings from Resource_Reports that frame each
            ' section. Each box_head here is followed by a box_foot before the next section
            ' begins.
            sbTxt.Append(My.Resources.Resource_Reports.box_head)

            sbTxt.Append("<table>" & vbNewLine)
            sbTxt.Append("<tr>" & vbNewLine)
            ' Images use the res: scheme. HtmlWindow1_ResourceRequested strips the scheme and
            ' loads the bitmap of that name, so res:data_next is read from the resource data_next.
            sbTxt.Append("<td><img src='res:data_next'/>" & vbNewLine)
            ' strRestoreTitle_NEW is "NEW " only for a single server selection, which gives the
            ' heading NEW DATABASE RESTORE TASKS.
            sbTxt.Append("</td><td><span style='font-size:10pt'><b>" & strRestoreTitle_NEW & "DATABASE RESTORE TASKS.</b></span><br>" & vbNewLine)
            sbTxt.Append("<span style='color: gray; font-size:8pt;'>Restore an existing database or create a new database as a copy of an existing one.</span>" & vbNewLine)
            sbTxt.Append("</td></tr>" & vbNewLine)
            sbTxt.Append("</table>" & vbNewLine)
            sbTxt.Append("<HR>")
            'Database tasks
            sbTxt.Append("<table style='font-size:8pt' width='100%' border='0'>" & vbNewLine)
            sbTxt.Append("<tr>" & vbNewLine)
            sbTxt.Append("<td colspan='3'>" & vbNewLine)
            sbTxt.Append("<B>Database Restore Tasks.</B> Select the restore task you wish to perform. Notice that the tasks vary according to your selection, on the main tree server to the left - select database object for restore, or server object for creating new databases from backup files." & strSelectedRestores_text & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("</tr>" & vbNewLine)

            sbTxt.Append("<tr valign='middle'>" & vbNewLine)
            sbTxt.Append("<td width='5'>&nbsp;</td>" & vbNewLine)
            sbTxt.Append("<td width='26' align='center'>" & vbNewLine)
            ' With restores disabled, the icon name gets _bw, so Resource_Reports must hold both
            ' data_table_mid and data_table_mid_bw.
            sbTxt.Append("<img src='res:data_table_mid" & strDisableRestores_bw & "'/>" & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("<td>" & vbNewLine)
            ' The id chosen above decides what HtmlWindow1_LinkClicked runs. lnkRestoreRegistered
            ' and lnkCreateFromRegistered lead to the same call.
            sbTxt.Append("<a id='" & strRestoreTitleid1 & "' href='#'" & strDisableRestores & ">" & strRestorelnkName & " from a <B>REGISTERED</B> backup file</a>" & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("</tr>" & vbNewLine)

            sbTxt.Append("<tr valign='middle'>" & vbNewLine)
            sbTxt.Append("<td width='5'>&nbsp;</td>" & vbNewLine)
            sbTxt.Append("<td width='26' align='center'>" & vbNewLine)
            sbTxt.Append("<img src='res:data_scroll_mid" & strDisableRestores_bw & "'/>" & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("<td>" & vbNewLine)
            sbTxt.Append("<a id='" & strRestoreTitleid2 & "' href='#'" & strDisableRestores & ">" & strRestoreTitle1 & " from an <B>EXTERNAL</B> backup file</a>" & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("</tr>" & vbNewLine)

            sbTxt.Append("<tr valign='middle'>" & vbNewLine)
            sbTxt.Append("<td width='5'>&nbsp;</td>" & vbNewLine)
            sbTxt.Append("<td width='26' align='center'>" & vbNewLine)
            sbTxt.Append("<img src='res:data_time_mid" & strDisableRestores_bw & "'/>" & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("<td>" & vbNewLine)
            ' This link reads "Restore database to a POINT IN TIME" for a database selection and
            ' "Create NEW database from a POINT IN TIME" for a server selection.
            sbTxt.Append("<a id='" & strRestoreTitleid3 & "' href='#'" & strDisableRestores & ">" & strRestoreTitle2 & " a <B>POINT IN TIME</B></a>" & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("</tr>" & vbNewLine)

            sbTxt.Append("</table>" & vbNewLine)

            sbTxt.Append(My.Resources.Resource_Reports.box_foot)
            sbTxt.Append("<br></br>" & vbNewLine)

            'Database tasks
            sbTxt.Append(My.Resources.Resource_Reports.box_head)

            sbTxt.Append("<table>" & vbNewLine)
            sbTxt.Append("<tr>" & vbNewLine)
            sbTxt.Append("<td><img src='res:date_time'/>" & vbNewLine)
            sbTxt.Append("</td><td><span style='font-size:10pt'><b>SCHEDULED BACKUP TASKS.</b></span><br>" & vbNewLine)
            sbTxt.Append("<span style='color: gray; font-size:8pt;'>Create and manage your scheduled database backup maintenance rules, here you can make sure your databases are backed-up 24/7.</span>" & vbNewLine)
            sbTxt.Append("</td></tr>" & vbNewLine)
            sbTxt.Append("</table>" & vbNewLine)
            sbTxt.Append("<HR>")

            'Database tasks
            sbTxt.Append("<table style='font-size:8pt' width='100%' border='0'>" & vbNewLine)
            sbTxt.Append("<tr>" & vbNewLine)
            sbTxt.Append("<td colspan='3'>" & vbNewLine)
            sbTxt.Append("<B>Scheduled Backup Tasks.</B> Create and attach a scheduled (ongoing) backup maintenance rules." & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("</tr>" & vbNewLine)
            sbTxt.Append("<tr valign='middle'>" & vbNewLine)
            sbTxt.Append("<td width='5'>&nbsp;</td>" & vbNewLine)
            sbTxt.Append("<td width='26' align='center'>" & vbNewLine)
            sbTxt.Append("<img src='res:wrench_mid'/>" & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("<td>" & vbNewLine)
            ' The scheduled backup links carry no disabled attribute and no _bw icon, so they stay
            ' active whatever is selected.
            sbTxt.Append("<a id='lnkNewBackupRule' href='#'>Create a <B>NEW</B> backup maintenance rule</a>" & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("</tr>" & vbNewLine)

            sbTxt.Append("<tr valign='middle'>" & vbNewLine)
            sbTxt.Append("<td width='5'>&nbsp;</td>" & vbNewLine)
            sbTxt.Append("<td width='26' align='center'>" & vbNewLine)
            sbTxt.Append("<img src='res:data_connection_mid'/>" & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("<td>" & vbNewLine)
            ' lnkAttachRules switches the main menu to the page named Maintenance Rules rather
            ' than opening a dialog.
            sbTxt.Append("<a id='lnkAttachRules' href='#'>Attach databases to an <B>EXISTING</B> backup maintenance rules (""Maintenance Rules"" screen will be opened)</a>" & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("</tr>" & vbNewLine)

            sbTxt.Append("</table>" & vbNewLine)

            sbTxt.Append(My.Resources.Resource_Reports.box_foot)
            sbTxt.Append("<br></br>" & vbNewLine)

            sbTxt.Append(My.Resources.Resource_Reports.box_head)

            sbTxt.Append("<table>" & vbNewLine)
            sbTxt.Append("<tr>" & vbNewLine)
            sbTxt.Append("<td><img src='res:data_disk'/>" & vbNewLine)
            sbTxt.Append("</td><td><span style='font-size:10pt'><b>IMMEDIATE BACKUP TASKS.</b></span><br>" & vbNewLine)
            sbTxt.Append("<span style='color: gray; font-size:8pt;'>Execute an immediate database or log backup on a single or multiple selected databases.</span>" & vbNewLine)
            sbTxt.Append("</td></tr>" & vbNewLine)
            sbTxt.Append("</table>" & vbNewLine)
            sbTxt.Append("<HR>")
            'Database tasks

            sbTxt.Append("<table style='font-size:8pt' width='100%' border='0'>" & vbNewLine)
            sbTxt.Append("<tr>" & vbNewLine)
            sbTxt.Append("<td colspan='3'>" & vbNewLine)
            ' strSelectedBackups_text appends either the red requirement note or the green
            ' current-selection text worked out above.
            sbTxt.Append("<B>Immediate Backup Tasks.</B> Select the immediate backup task you wish to perform. (select the desired database(s) from the main servers tree to the left for immediate backup tasks)" & strSelectedBackups_text & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("</tr>" & vbNewLine)

            sbTxt.Append("<tr valign='middle'>" & vbNewLine)
            sbTxt.Append("<td width='5'>&nbsp;</td>" & vbNewLine)
            sbTxt.Append("<td width='26' align='center'>" & vbNewLine)
            sbTxt.Append("<img src='res:cube_blue_mid" & strDisableBackups_bw & "'/>" & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("<td>" & vbNewLine)
            ' The three immediate backup ids map to the tree's full, log and differential backup
            ' menu handlers, each called with this form as sender.
            sbTxt.Append("<a id='lnkImmediateBackupFull' href='#'" & strDisableBackups & ">Immediate backup: <B>FULL</B> database backup</a>" & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("</tr>" & vbNewLine)

            sbTxt.Append("<tr valign='middle'>" & vbNewLine)
            sbTxt.Append("<td width='5'>&nbsp;</td>" & vbNewLine)
            sbTxt.Append("<td width='26' align='center'>" & vbNewLine)
            sbTxt.Append("<img src='res:cube_green_mid" & strDisableBackups_bw & "'/>" & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("<td>" & vbNewLine)
            sbTxt.Append("<a id='lnkImmediateBackupLog' href='#'" & strDisableBackups & ">Immediate backup: <B>TRANSACTION LOG</B> backup</a>" & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("</tr>" & vbNewLine)

            sbTxt.Append("<tr valign='middle'>" & vbNewLine)
            sbTxt.Append("<td width='5'>&nbsp;</td>" & vbNewLine)
            sbTxt.Append("<td width='26' align='center'>" & vbNewLine)
            sbTxt.Append("<img src='res:cube_yellow_mid" & strDisableBackups_bw & "'/>" & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("<td>" & vbNewLine)
            sbTxt.Append("<a id='lnkImmediateBackupDiff' href='#'" & strDisableBackups & ">Immediate backup: <B>DIFFERENTIAL</B> data backup</a>" & vbNewLine)
            sbTxt.Append("</td>" & vbNewLine)
            sbTxt.Append("</tr>" & vbNewLine)

            sbTxt.Append("</table>" & vbNewLine)


            sbTxt.Append(My.Resources.Resource_Reports.box_foot)
            'end of backups
            sbTxt.Append("<br></br>" & vbNewLine)
            ' The disaster recovery section is built separately and catches its own listing
            ' errors, so a failure there still leaves a complete page.
            sbTxt.Append(DrpRulesHtml())


            sbTxt.Append("</body></html>")

            ' Assigning Text replaces the whole document; its images are then fetched through the
            ' ResourceRequested handler.
            Me.HtmlWindow1.Text = sbTxt.ToString

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            m_bolDrawn = True
        End Try

    End Sub

    ''' <summary>
    ''' Wired with AddHandler in the constructor. Runs the task of the clicked link by its id:
    ''' restores (database selection) or new databases from backups (server selection) through the
    ''' main page, a new backup rule through the rule wizard, the Maintenance Rules page, and the
    ''' immediate backups through the tree's backup commands, and the disaster recovery rules (new,
    ''' edit and remove by the rule id in the href, display options). Disabled links raise nothing.
    ''' </summary>
    Private Sub HtmlWindow1_LinkClicked(ByVal sender As Object, ByVal args As HTMLayout.LinkClickedEventArgs)
        If Not args.Sinking Then
            Exit Sub
        End If
        Try
            ' The restore ids and the create-from ids share one call each, so the id chosen from
            ' the selection changes only the link wording, not the call made.
            Select Case args.Id
                Case "lnkRestoreRegistered", "lnkCreateFromRegistered"
                    GlobalMainPage.RestoreRegistered()
                Case "lnkRestoreExternal", "lnkCreateFromExternal"
                    GlobalMainPage.RestoreExternal()
                Case "lnkRestorePot", "lnkCreateFromPot"
                    GlobalMainPage.RestorePointOfTime()
                Case "lnkNewBackupRule"
                    Dim objWizard As New ezsmWizard(Me)
                    objWizard.NewBackUpRule()
                Case "lnkAttachRules"
                    GlobalMainPage.SetMainMenuSelection("Maintenance Rules")
                Case "lnkImmediateBackupFull"
                    GlobalTreeServer.mnuDataBackup_Click(Me, EventArgs.Empty)
                Case "lnkImmediateBackupLog"
                    GlobalTreeServer.mnuLogBackup_Click(Me, EventArgs.Empty)
                Case "lnkImmediateBackupDiff"
                    GlobalTreeServer.mnuDifferentialBackup_Click(Me, EventArgs.Empty)
                Case "lnkNewDrpRule"
                    EditDrpRule(Nothing)
                Case "lnkDrpRuleEdit"
                    ' args.Url carries the href that DrpRulesHtml set to the rule's Id, so
                    ' href='12' gives ById(12). A href that CInt cannot read throws, and the catch
                    ' below logs it.
                    EditDrpRule(EnterpriseModule.Servers.SqlManageServer.SQLManage.DrpRules.ById(CInt(args.Url)))
                Case "lnkDrpRuleRemove"
                    Dim objRule As DrpRule = EnterpriseModule.Servers.SqlManageServer.SQLManage.DrpRules.ById(CInt(args.Url))
                    ' The rule's job is detached before the rule is removed, the same order
                    ' EditDrpRule uses before saving. The page is redrawn only after a Yes answer,
                    ' so the removed row disappears from the list.
                    If MsgBox("Remove the disaster recovery rule '" & objRule.Name & "' and its job?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        objRule.DetachJob()
                        objRule.Remove()
                        DrawBackupRestoreTasks()
                    End If
                Case "lnkDrpOptions"
                    ' The options dialog is shown modally, and the page is not redrawn when it
                    ' closes.
                    Dim objOptions As New ezmsDrpManagementOptions
                    objOptions.ShowDialog(Me)
            End Select
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The disaster recovery rules of the repository, each with its edit and remove links, and the
    ''' links for a new rule and for the display options.
    ''' </summary>
    Private Function DrpRulesHtml() As String
        ' Unlike the sections above, the rule rows are built inside a Try. An error while listing
        ' rules becomes a red row with the encoded message, and the new-rule and options links are
        ' still added after it.
        Dim sbTxt As New StringBuilder
        sbTxt.Append(My.Resources.Resource_Reports.box_head)
        sbTxt.Append("<table><tr><td><img src='res:data_disk'/></td><td><span style='font-size:10pt'><b>DISASTER RECOVERY RULES.</b></span><br>" & vbNewLine)
        sbTxt.Append("<span style='color: gray; font-size:8pt;'>Copy databases to standby servers on a schedule, from the backups of their source server.</span></td></tr></table>" & vbNewLine)
        sbTxt.Append("<HR><table style='font-size:8pt' width='100%' border='0'>" & vbNewLine)
        Try
            ' Rules are listed in the order in which the ById collection yields its values.
            For Each objRule As DrpRule In EnterpriseModule.Servers.SqlManageServer.SQLManage.DrpRules.ById.Values
                sbTxt.Append("<tr valign='middle'><td width='5'>&nbsp;</td><td width='26' align='center'><img src='res:data_connection_mid'/></td><td>")
                ' The rule name and the description text are HTML-encoded, so a rule named A&B is
                ' written as A&amp;B. A row reads like: Name (disabled): type backup-type backups
                ' of Sales, HR (SRV1) to SRV2, SRV3, schedule. The (disabled) part appears only
                ' when Enabled is False.
                sbTxt.Append("<B>" & Net.WebUtility.HtmlEncode(objRule.Name) & "</B>" & If(objRule.Enabled, "", " (disabled)") & ": " & objRule.Type.ToString & " " & objRule.BackupType.ToString & " backups of ")
                sbTxt.Append(Net.WebUtility.HtmlEncode(String.Join(", ", objRule.SourceDatabases.Keys) & " (" & objRule.SourceServer & ") to " & String.Join(", ", objRule.DestinationServers.Keys) & ", " & objRule.ScheduleDescription))
                ' Edit and Remove put the rule's Id in the href. Their element ids repeat on every
                ' row, so the click handler tells rules apart by args.Url, not by id.
                sbTxt.Append(" <a id='lnkDrpRuleEdit' href='" & objRule.Id & "'>Edit</a> <a id='lnkDrpRuleRemove' href='" & objRule.Id & "'>Remove</a></td></tr>" & vbNewLine)
            Next
        Catch ex As Exception
            sbTxt.Append("<tr><td colspan='3'><font style='color: Red;'>" & Net.WebUtility.HtmlEncode(ex.Message) & "</font></td></tr>" & vbNewLine)
        End Try
        sbTxt.Append("<tr valign='middle'><td width='5'>&nbsp;</td><td width='26' align='center'><img src='res:wrench_mid'/></td><td><a id='lnkNewDrpRule' href='#'>Create a <B>NEW</B> disaster recovery rule</a></td></tr>" & vbNewLine)
        sbTxt.Append("<tr valign='middle'><td width='5'>&nbsp;</td><td width='26' align='center'><img src='res:date_time'/></td><td><a id='lnkDrpOptions' href='#'>Disaster recovery display options</a></td></tr>" & vbNewLine)
        sbTxt.Append("</table>" & vbNewLine)
        sbTxt.Append(My.Resources.Resource_Reports.box_foot)
        Return sbTxt.ToString
    End Function

    ''' <summary>
    ''' Opens the DRP rule wizard on a new (Nothing) or existing rule and saves what it returns: the
    ''' rule, its source databases and destination servers, then the rule's SQL Agent job, which
    ''' needs the servers' activation.
    ''' </summary>
    Private Sub EditDrpRule(ByVal objRule As DrpRule)
        Dim objWizard As New ezmsDrpRuleWizard(objRule)
        ' A cancelled wizard returns before anything is changed, and the page is not redrawn.
        If objWizard.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        Try
            If objRule Is Nothing Then
                ' AddNew's result is not used. The new rule is fetched again by the name entered
                ' in the wizard, so that name must lead ByName to the rule just added.
                EnterpriseModule.Servers.SqlManageServer.SQLManage.DrpRules.AddNew(objWizard.DrpRuleName, objWizard.DrpRuleEnabled, objWizard.DrpSourceServerName, objWizard.DrpDestinationDatabaseNameSuffix, objWizard.DrpRuleType, objWizard.DrpBackupType, objWizard.DrpPushBackupType, objWizard.DrpForceBackupLocation, objWizard.DrpForceBackupExpirationDays, objWizard.DrpInitiateFullBackupIfNeeded,
                    objWizard.FreqType, objWizard.FreqInterval, objWizard.FreqSubdayType, objWizard.FreqSubdayInterval, objWizard.FreqRelativeInterval, objWizard.FreqRecurrenceFactor, objWizard.ActiveStartDate, objWizard.ActiveEndDate, objWizard.ActiveStartTime, objWizard.ActiveEndTime)
                objRule = EnterpriseModule.Servers.SqlManageServer.SQLManage.DrpRules.ByName(objWizard.DrpRuleName)
            Else
                ' The job follows the rule's name and servers, so the old one goes first.
                objRule.DetachJob()
                objRule.Save(objWizard.DrpRuleName, objWizard.DrpRuleEnabled, objWizard.DrpSourceServerName, objWizard.DrpDestinationDatabaseNameSuffix, objWizard.DrpRuleType, objWizard.DrpBackupType, objWizard.DrpPushBackupType, objWizard.DrpForceBackupLocation, objWizard.DrpForceBackupExpirationDays, objWizard.DrpInitiateFullBackupIfNeeded,
                    objWizard.FreqType, objWizard.FreqInterval, objWizard.FreqSubdayType, objWizard.FreqSubdayInterval, objWizard.FreqRelativeInterval, objWizard.FreqRecurrenceFactor, objWizard.ActiveStartDate, objWizard.ActiveEndDate, objWizard.ActiveStartTime, objWizard.ActiveEndTime)
            End If
            ' ToList copies the current values first, so removing entries does not alter the
            ' sequence being looped over. Databases the wizard no longer lists are removed, then
            ' every wizard database is passed to AddNew, kept ones included. With A and B on the
            ' rule and B and C in the wizard, A is removed and AddNew runs for B and C.
            For Each objDatabase As DrpRuleSourceDatabase In objRule.SourceDatabases.Values.ToList
                If Not objWizard.SourceDatabases.ContainsKey(objDatabase.Name) Then objDatabase.Remove()
            Next
            For Each objFolders As ezmsDrpRuleWizard.SourceDatabaseFoldersStructure In objWizard.SourceDatabases.Values
                objRule.SourceDatabases.AddNew(objFolders.DatabaseName, objFolders.FolderData, objFolders.FolderLog, objFolders.FolderDiff)
            Next
            ' Destination servers go through the same remove-then-add pass, matched by plain name
            ' against the wizard's list of server names.
            For Each objDestination As DrpRuleDestinationServer In objRule.DestinationServers.Values.ToList
                If Not objWizard.DestinationServers.Contains(objDestination.Name) Then objDestination.Remove()
            Next
            For Each strDestination As String In objWizard.DestinationServers
                objRule.DestinationServers.AddNew(strDestination)
            Next
            ' Read again, so the job is made from the rows as saved.
            EnterpriseModule.Servers.SqlManageServer.SQLManage.DrpRules.ById(objRule.Id).AttachJob()
        Finally
            ' The page is redrawn in Finally even when saving fails. The exception still reaches
            ' the caller, where HtmlWindow1_LinkClicked logs it.
            DrawBackupRestoreTasks()
        End Try
    End Sub

    '2/18/09
    Private Sub HtmlWindow1_ResourceRequested(ByVal sender As Object, ByVal args As HTMLayout.ResourceRequestedEventArgs) Handles HtmlWindow1.ResourceRequested
        ' Resolves res: image URLs. For example, res:wrench_mid becomes the resource name
        ' wrench_mid, whose bitmap is written into a memory stream in its own raw format and
        ' handed to the window under the original URL.
        Try
            Try
                ' A name with no resource yields Nothing, so the Save call throws, and the inner
                ' catch leaves args.Handled False instead of logging. Only failures outside that
                ' inner block reach the logger.
                Using bmp As Bitmap = CType(My.Resources.Resource_Reports.ResourceManager.GetObject(args.Url.Replace("res:", "")), Bitmap)
                    Using s As New System.IO.MemoryStream
                        bmp.Save(s, bmp.RawFormat)
                        ' The stream is rewound after writing so that ProvideResource reads the
                        ' image from its first byte. The stream is disposed as soon as
                        ' ProvideResource returns.
                        s.Position = 0
                        Me.HtmlWindow1.ProvideResource(args.Url, s)
                        args.Handled = True
                    End Using
                End Using

            Catch ex As Exception
                args.Handled = False
            End Try
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    '2/18/09
    Private Sub frmBackupRestoreCenterTasks_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Before the first drawing, SetSelection is called on the tree when it reports no
            ' selected items. The drawing itself reads Me.SelectedItems.
            If GlobalTreeServer.SelectedItems.Count = 0 Then
                GlobalTreeServer.SetSelection()
            End If
            Me.DrawBackupRestoreTasks()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

End Class
