' Imports maintenance rules and notifications that were exported to XML files into the repository,
' through a dialog form whose base class supplies the OK button. Each check box enables its path
' box and Browse button. Browse or a typed path fills XmlDocRules or XmlDocNotification, and the
' m_txt location fields record which path each document holds, so OK reloads only a changed path.
' On a confirmed OK, rules, rule suites and TSM settings become parameter objects queued as
' actions in m_colActions, while alerts, SMTP recipients and SNMP hosts are passed to Import
' methods during the click. The queued actions then go to a DynamicActionForm shown modally.
Imports BelvoNor
Imports BelvoNor.Engine.Pro
Imports System.IO

Public Class ezmsImportRepository


#Region "Const"

    ''' <summary>
    ''' Shown while the pointer is over the maintenance help icon, so its text is the one about the
    ''' rules file.
    ''' </summary>
    Private Const c_ExportNotification As String = "Apply your company policies on all your MS SQL Servers. Import the rules file that you exported from another repository"
    ''' <summary>
    ''' Shown while the pointer is over the notification help icon, so its text is the one about the
    ''' notifications file.
    ''' </summary>
    Private Const c_ExportMaintans As String = "Apply your company policies on all your MS SQL Servers. Import the notifications file that you exported from another repository"

#End Region 'Const

#Region "Fields"
    '*********************************
    Dim m_objXmlDocRules As Xml.XmlDocument
    Dim m_objXmlDocNotification As Xml.XmlDocument
    Dim m_objXmlDocStmp As Xml.XmlDocument
    ''' <summary>
    ''' Path the rules document is taken to hold. OK compares the text box with it and reloads only
    ''' when they differ, so Browse, which sets both, spares a second load. Setting
    ''' MaintenanceLocation changes it without loading anything.
    ''' </summary>
    Dim m_txtMaintenanceLocation As String
    ''' <summary>
    ''' Same role as the maintenance path, for the notification document and its text box.
    ''' </summary>
    Dim m_txtNotifactionLocation As String
    Dim m_SmtpLocation As String
    ''' <summary>
    ''' Queue filled by InsertRule, InsertRuleSuite and InsertTsmSettings and handed to
    ''' DynamicActionForm on OK.
    ''' </summary>
    Dim m_colActions As DynamicActionMethodCollection
#End Region 'Fields

    Structure StuRule
        Dim ObjRule As MaintenanceRule
    End Structure

#Region "Properties"
    '*********************************
    Public Property MaintenanceLocation() As String
        Get
            Return m_txtMaintenanceLocation
        End Get
        Set(ByVal value As String)
            m_txtMaintenanceLocation = value
        End Set
    End Property

    Public Property NotifactionLocation() As String
        Get
            Return m_txtNotifactionLocation
        End Get
        Set(ByVal value As String)
            m_txtNotifactionLocation = value
        End Set
    End Property

    Public Property XmlDocRules() As Xml.XmlDocument
        Get
            ' Lazy creation lets the click handlers set XmlResolver and call Load on the property
            ' without a prior New.
            If m_objXmlDocRules Is Nothing Then
                m_objXmlDocRules = New Xml.XmlDocument
            End If
            Return m_objXmlDocRules
        End Get
        Set(ByVal value As Xml.XmlDocument)
            m_objXmlDocRules = value
        End Set
    End Property
    '*********************************
    Public Property XmlDocNotification() As Xml.XmlDocument
        Get
            If m_objXmlDocNotification Is Nothing Then
                m_objXmlDocNotification = New Xml.XmlDocument
            End If
            Return m_objXmlDocNotification
        End Get
        Set(ByVal value As Xml.XmlDocument)
            m_objXmlDocNotification = value
        End Set
    End Property
#End Region 'Properties

#Region "Overrides"
    Protected Overrides Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.BtnOk_Click(sender, e)
        Try
            ' MsgBox returns a MsgBoxResult that is converted to DialogResult; Yes is 6 in both
            ' enumerations, so the test below holds. Answering No skips both imports, but the
            ' action form below still opens.
            Dim result As DialogResult = MsgBox("WARNING !!!" + vbCrLf + "All maintenance rules and notifications will be overwriten, would you like to continue?.", MsgBoxStyle.YesNo)
            If result = DialogResult.Yes Then
                ' A path typed into a Location box is loaded here; Browse loads the file it picks.
                If chkmaintenance.Checked Then
                    If txtMaintenanceLocation.Text <> m_txtMaintenanceLocation Then
                        ' With no resolver, loading does not fetch external resources such as a
                        ' referenced DTD.
                        XmlDocRules.XmlResolver = Nothing
                        ' A missing or malformed file throws here. The catch logs it and skips the
                        ' rules import, the notification import and the action form.
                        XmlDocRules.Load(txtMaintenanceLocation.Text)
                        m_txtMaintenanceLocation = txtMaintenanceLocation.Text
                    End If
                    ' Runs even when the path matched and nothing was reloaded, using the document
                    ' that Browse loaded earlier.
                    ImportMaintanceRule()
                End If
                If chkNotification.Checked Then
                    If txtNotificationLocation.Text <> m_txtNotifactionLocation Then
                        XmlDocNotification.XmlResolver = Nothing
                        XmlDocNotification.Load(txtNotificationLocation.Text)
                        m_txtNotifactionLocation = txtNotificationLocation.Text
                    End If
                    ' Unlike rules, notifications are not queued. They are passed to Import during
                    ' this click, before the action form opens.
                    ImportNotification()
                End If
            End If

            ' Receives every action queued so far in the shared collection, shown modally over
            ' this form.
            Dim aForm As New DynamicActionForm(m_colActions)
            aForm.ShowDialog(Me)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

#End Region

#Region "Functions&Sub"
    '*********************************
    Private Sub ImportMaintanceRule()
        Dim objSelectRules As Xml.XmlNodeList
        Dim objSelectRuleSuites As Xml.XmlNodeList
        Dim objXmlNodeListTsm As Xml.XmlNodeList
        Try
            'Rules
            Dim XmlNodesRules As Xml.XmlNodeList
            Dim objaction As Xml.XmlNodeList
            ' Reads the field rather than the property. It stays Nothing unless a file was browsed
            ' or typed, or the property was read or set, and then nothing is imported. An empty
            ' document gives empty node lists and queues nothing.
            If Not m_objXmlDocRules Is Nothing Then
                objSelectRules = m_objXmlDocRules.SelectNodes("//Rules/Rule")
                ' A rule that has neither a rule_category nor an ActionProp element is skipped
                ' without a log entry.
                For Each objXmlRule As Xml.XmlElement In objSelectRules
                    objaction = objXmlRule.SelectNodes("Actions")
                    Dim objSchedules As Xml.XmlNodeList = objXmlRule.SelectNodes("Schedules")
                    If Not objXmlRule.Item("rule_category") Is Nothing Then
                        ' The text is compared with a number by late conversion. Non-numeric text
                        ' throws, and the outer catch then ends the whole rules import, suites and
                        ' TSM settings included. A non-zero category still reaches InsertRule
                        ' below.
                        If objXmlRule.Item("rule_category").InnerText = 0 Then
                            XmlNodesRules = objXmlRule.SelectNodes("ActionProp")
                        End If
                        InsertRule(objaction, objSchedules, XmlNodesRules, objXmlRule)
                    ElseIf Not objXmlRule.Item("ActionProp") Is Nothing Then
                        ' The export leaves rule_category out of properties rules (category 0)
                        ' and writes their ActionProp instead.
                        InsertRule(objaction, objSchedules, objXmlRule.SelectNodes("ActionProp"), objXmlRule)
                    End If

                Next
                'Rule Suites
                objSelectRuleSuites = m_objXmlDocRules.SelectNodes("//RulesSuites/RulesSuite")
                ' Each suite element is queued separately. One missing an element is logged and
                ' skipped inside InsertRuleSuite without stopping this loop.
                For Each objRuleSuites As Xml.XmlElement In objSelectRuleSuites
                    Call InsertRuleSuite(objRuleSuites)
                Next
                'Tsm Ssettings
                objXmlNodeListTsm = m_objXmlDocRules.SelectNodes("//TsmSettings/TSM")
                ' InsertTsmSettings swallows its own failures, so a bad TSM entry is dropped with
                ' no log entry.
                For Each objXmlElement As Xml.XmlElement In objXmlNodeListTsm
                    Call InsertTsmSettings(objXmlElement)
                Next

            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)

        End Try
    End Sub
    '*********************************
    Private Sub ImportNotification()

        Dim objXmlNodeListAlerts As Xml.XmlNodeList
        Dim objXmlNodeListSmtp As Xml.XmlNodeList
        Dim objXmlNodeListSnmp As Xml.XmlNodeList
        Try
            ' Exceptions from InsertNoticiation land in this catch only after the earlier items
            ' have already been passed to Import.
            If Not m_objXmlDocNotification Is Nothing Then
                objXmlNodeListAlerts = m_objXmlDocNotification.SelectNodes("//Alerts/ALERT")
                objXmlNodeListSmtp = m_objXmlDocNotification.SelectNodes("//SMTPRecipents/Recipents")
                objXmlNodeListSnmp = m_objXmlDocNotification.SelectNodes("//SnmpDetails/Snmp")
                InsertNoticiation(objXmlNodeListAlerts, objXmlNodeListSmtp, objXmlNodeListSnmp)
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub chkmaintenance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkmaintenance.CheckedChanged
        Try
            ' Unchecking only disables the controls. A document already loaded stays in memory,
            ' but OK ignores it because it tests Checked.
            If chkmaintenance.Checked = True Then
                txtMaintenanceLocation.Enabled = True
                btnMaintenanceBrowse.Enabled = True
            Else
                txtMaintenanceLocation.Enabled = False
                btnMaintenanceBrowse.Enabled = False
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub chkNotification_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotification.CheckedChanged
        Try
            ' Same rule as the maintenance check box, applied to the notification path and its
            ' Browse button.
            If chkNotification.Checked = True Then
                txtNotificationLocation.Enabled = True
                btnNotificationBrowse.Enabled = True
            Else
                txtNotificationLocation.Enabled = False
                btnNotificationBrowse.Enabled = False
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub btnMaintenanceBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMaintenanceBrowse.Click
        Try
            ' A new dialog is created each time, so FileName starts empty and stays empty when the
            ' user cancels.
            Dim OpenDialog As New OpenFileDialog
            OpenDialog.DefaultExt = "xml"
            OpenDialog.Filter = "XML Files (*.xml)|*.xml"
            Dim result As DialogResult = OpenDialog.ShowDialog(Me)
            ' Setting the text box fires its TextChanged handler, which enables OK. Storing the
            ' same path in the field makes OK see no change and skip a reload.
            If Not OpenDialog.FileName = "" Then
                txtMaintenanceLocation.Text = OpenDialog.FileName
                m_txtMaintenanceLocation = OpenDialog.FileName
            End If
            If chkmaintenance.Checked = True Then
                ' After a cancel, the earlier path still fills the field, so the earlier file is
                ' loaded again. And evaluates both sides, so File.Exists also runs for an empty
                ' path, where it returns False.
                If Not m_txtMaintenanceLocation = "" And File.Exists(m_txtMaintenanceLocation) = True Then

                    XmlDocRules.XmlResolver = Nothing
                    ' A load failure is logged and leaves the OK button as it was.
                    XmlDocRules.Load(m_txtMaintenanceLocation)
                    ButtonOkEnabled = True
                End If
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    Private Sub btnNotificationBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNotificationBrowse.Click
        Try
            Dim OpenDialog As New OpenFileDialog
            OpenDialog.DefaultExt = "xml"
            OpenDialog.Filter = "XML Files (*.xml)|*.xml"
            Dim result As DialogResult = OpenDialog.ShowDialog(Me)
            If Not OpenDialog.FileName = "" Then
                txtNotificationLocation.Text = OpenDialog.FileName
                m_txtNotifactionLocation = OpenDialog.FileName
            End If
            If chkNotification.Checked = True Then
                ' Same checks as the rules Browse, but the file loads into the notification
                ' document.
                If Not m_txtNotifactionLocation = "" And File.Exists(m_txtNotifactionLocation) = True Then

                    XmlDocNotification.XmlResolver = Nothing
                    XmlDocNotification.Load(m_txtNotifactionLocation)
                    ButtonOkEnabled = True
                End If
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Handles every alert, then every SMTP recipient, then every SNMP host, passing each to its
    ''' own Import instance. There is no catch here: a missing child element makes Item return
    ''' Nothing and InnerText throw. ImportNotification's catch then ends the rest, so later alerts
    ''' and all recipients and hosts are skipped, while earlier items have already been passed on.
    ''' </summary>
    Private Sub InsertNoticiation(ByVal objAlerts As Xml.XmlNodeList, ByVal objSmtp As Xml.XmlNodeList, ByVal objSnmp As Xml.XmlNodeList)
        Dim SmtpRecipentName As String = ""
        Dim SmtpRecipentaddr_ As String = ""
        Dim SmtpRecipentgroup_ As String = ""
        Dim ParamSnmp_snmp_port As Integer
        Dim mSnmp_host_name As String = ""
        Dim mSnmp_community As String = ""
        Dim mInherit_defaults As Boolean = False
        Dim mAlert_name As String = ""

        ' The per-alert values are declared inside the loop, so each alert starts from empty
        ' defaults. The alert name is declared outside the loop but is overwritten on each pass.
        For Each objAlert As Xml.XmlElement In objAlerts
            Dim mAlert_rule As String = ""
            Dim mAlert_applies_to As Integer
            Dim mAlert_applies_to_name As String = ""
            Dim mAlert_severity As String = ""
            Dim mAlert_email As Boolean = False
            Dim mAlert_email_group As String = ""
            Dim mAlert_event_log As Boolean = False
            Dim mAlert_param1 As String = ""
            Dim mAlert_param2 As String = ""
            Dim mAlert_param3 As String = ""
            Dim mAlert_param4 As String = ""
            Dim mAlert_param5 As String = ""
            Dim mAlert_param6 As String = ""
            Dim mAlert_param7 As String = ""
            Dim mAlert_param8 As String = ""
            Dim mAlert_param9 As String = ""
            Dim mAlert_action As String = ""
            Dim mAlert_action_config As String = ""

            mAlert_name = objAlert.Item("alert_name").InnerText
            mAlert_rule = objAlert.Item("rule_name").InnerText
            ' CheckValueInt returns Nothing for empty text, which this Integer stores as 0; for
            ' example "" gives 0 and "2" gives 2. Non-numeric text throws.
            mAlert_applies_to = CheckValueInt(objAlert.Item("applies_to").InnerText)
            mAlert_applies_to_name = objAlert.Item("applies_to_name").InnerText
            mAlert_severity = objAlert.Item("severity").InnerText
            ' Late string-to-Boolean conversion: "True" or "False" converts directly, and text the
            ' runtime cannot read as a boolean throws. The same applies to event_log below.
            mAlert_email = objAlert.Item("email").InnerText
            mAlert_email_group = objAlert.Item("email_group").InnerText
            mAlert_event_log = objAlert.Item("event_log").InnerText
            mAlert_param1 = objAlert.Item("param1").InnerText
            mAlert_param2 = objAlert.Item("param2").InnerText
            mAlert_param3 = objAlert.Item("param3").InnerText
            mAlert_param4 = objAlert.Item("param4").InnerText
            mAlert_param5 = objAlert.Item("param5").InnerText
            mAlert_param6 = objAlert.Item("param6").InnerText
            mAlert_param7 = objAlert.Item("param7").InnerText
            mAlert_param8 = objAlert.Item("param8").InnerText
            mAlert_param9 = objAlert.Item("param9").InnerText
            mAlert_action = objAlert.Item("alert_action").InnerText
            ' action_config is read from the action_type element, while the action itself comes
            ' from alert_action.
            mAlert_action_config = objAlert.Item("action_type").InnerText

            ' The call's argument order differs from the read order: the rule name follows
            ' applies_to_name, and the email group comes before the action.
            Dim objNotifactionControl As New Import(EnterpriseModule.Servers.SqlManageServer)
            objNotifactionControl.ImportNotification(mAlert_name, mAlert_applies_to, mAlert_applies_to_name, mAlert_rule, mAlert_severity, mAlert_param1, _
            mAlert_param2, mAlert_param3, mAlert_param4, mAlert_param5, mAlert_param6, mAlert_param7, mAlert_param8, mAlert_param9, mAlert_email_group, _
             mAlert_action, mAlert_email, mAlert_event_log, mAlert_action_config)


        Next

        ' Recipients are passed one at a time in document order. The variables declared before the
        ' loops are reassigned on each pass.
        For Each objSmtpRecipent As Xml.XmlElement In objSmtp
            SmtpRecipentName = objSmtpRecipent.Item("recipient_name").InnerText
            SmtpRecipentaddr_ = objSmtpRecipent.Item("recipient_addr").InnerText
            SmtpRecipentgroup_ = objSmtpRecipent.Item("recipient_group").InnerText
            Dim objImporSmp As New Import(EnterpriseModule.Servers.SqlManageServer)
            objImporSmp.ImportNotificationSmtp(SmtpRecipentName, SmtpRecipentaddr_, SmtpRecipentgroup_)
        Next


        For Each objSnmpRecipent As Xml.XmlElement In objSnmp
            mSnmp_host_name = objSnmpRecipent.Item("snmp_host_name").InnerText
            mSnmp_community = objSnmpRecipent.Item("snmp_community").InnerText
            ' The port text is late-converted to Integer, so empty or non-numeric text throws.
            ' inherit_defaults below converts to Boolean in the same way.
            ParamSnmp_snmp_port = objSnmpRecipent.Item("snmp_port").InnerText
            mInherit_defaults = objSnmpRecipent.Item("inherit_defaults").InnerText
            Dim objImportSnmp As New Import(EnterpriseModule.Servers.SqlManageServer)
            objImportSnmp.ImportNotificationSnmp(mSnmp_host_name, mSnmp_community, ParamSnmp_snmp_port, mInherit_defaults)
        Next


    End Sub
    '*********************************
    ''' <summary>
    ''' Queues the import of one exported rule: the rule's own elements, its Actions and Schedules
    ''' (other categories) or its ActionProp (properties rules, category 0), gathered into the
    ''' structure ImportMaintenanceRule takes. A missing element counts as empty or 0. A failure
    ''' skips only this rule, as in InsertRuleSuite.
    ''' </summary>
    Private Sub InsertRule(ByVal objActions As Xml.XmlNodeList, ByVal objSchedules As Xml.XmlNodeList, ByVal objActionProps As Xml.XmlNodeList, ByVal objRule As Xml.XmlElement)
        Try
            Dim objAction As Xml.XmlNode = Nothing
            Dim objSchedule As Xml.XmlNode = Nothing
            Dim objActionProp As Xml.XmlNode = Nothing
            ' Only the first Actions, Schedules and ActionProp child is used. When one is absent,
            ' it stays Nothing and every NodeText call on it returns "".
            If objActions IsNot Nothing AndAlso objActions.Count > 0 Then objAction = objActions(0)
            If objSchedules IsNot Nothing AndAlso objSchedules.Count > 0 Then objSchedule = objSchedules(0)
            If objActionProps IsNot Nothing AndAlso objActionProps.Count > 0 Then objActionProp = objActionProps(0)

            Dim objImportRule As New Import.stuImportParam
            With objImportRule
                .IntParam1 = CheckValueInt(NodeText(objAction, "param_int_1"))
                .IntParam2 = CheckValueInt(NodeText(objAction, "param_int_2"))
                .IntParam3 = CheckValueInt(NodeText(objAction, "param_int_3"))
                .IntParam4 = CheckValueInt(NodeText(objAction, "param_int_4"))
                .IntParam5 = CheckValueInt(NodeText(objAction, "param_int_5"))
                .IntParam6 = CheckValueInt(NodeText(objAction, "param_int_6"))
                .IntParam7 = CheckValueInt(NodeText(objAction, "param_int_7"))
                .IntParam8 = CheckValueInt(NodeText(objAction, "param_int_8"))
                ' Only the exact text True or 1 sets a flag. Anything else, including empty text,
                ' gives False; for example "0" gives False.
                .BolParam1 = NodeText(objAction, "param_bit_1") = "True" Or NodeText(objAction, "param_bit_1") = "1"
                .BolParam2 = NodeText(objAction, "param_bit_2") = "True" Or NodeText(objAction, "param_bit_2") = "1"
                .BolParam3 = NodeText(objAction, "param_bit_3") = "True" Or NodeText(objAction, "param_bit_3") = "1"
                .BolParam4 = NodeText(objAction, "param_bit_4") = "True" Or NodeText(objAction, "param_bit_4") = "1"
                .BolParam5 = NodeText(objAction, "param_bit_5") = "True" Or NodeText(objAction, "param_bit_5") = "1"
                .StrParam1 = NodeText(objAction, "param_nvarchar_1")
                .StrParam2 = NodeText(objAction, "param_nvarchar_2")
                .StrParam3 = NodeText(objAction, "param_nvarchar_3")
                .StrParam4 = NodeText(objAction, "param_nvarchar_4")
                .StrParam5 = NodeText(objAction, "param_nvarchar_5")

                .FreqType = CheckValueInt(NodeText(objSchedule, "freq_type"))
                .FreqInterval = CheckValueInt(NodeText(objSchedule, "freq_interval"))
                .FreqSubdayType = CheckValueInt(NodeText(objSchedule, "freq_subday_type"))
                .FreqSubdayInterval = CheckValueInt(NodeText(objSchedule, "freq_subday_interval"))
                .FreqRelativeInterval = CheckValueInt(NodeText(objSchedule, "freq_relative_interval"))
                .FreqRecurrenceFactor = CheckValueInt(NodeText(objSchedule, "freq_recurrence_factor"))
                ' Dates and times are kept as the integers the file holds; CheckValueInt does no
                ' date parsing.
                .ActiveStartDate = CheckValueInt(NodeText(objSchedule, "active_start_date"))
                .ActiveEndDate = CheckValueInt(NodeText(objSchedule, "active_end_date"))
                .ActiveStartTime = CheckValueInt(NodeText(objSchedule, "active_start_time"))
                .ActiveEndTime = CheckValueInt(NodeText(objSchedule, "active_end_time"))

                ' For rules taken through the ActionProp branch, this element is absent, so the
                ' category becomes 0.
                .rule_category = CheckValueInt(NodeText(objRule, "rule_category"))
                .rule_name = NodeText(objRule, "rule_name")
                .rule_desc = NodeText(objRule, "rule_desc")
                .rule_suffix = NodeText(objRule, "rule_suffix")
                ' Stamped with the time of the import, not read from the file.
                .last_update = Now
                .rule_uid = NodeText(objRule, "rule_uid")
                .success_command = NodeText(objRule, "success_command")
                .success_type = CheckValueInt(NodeText(objRule, "success_type"))
                .success_database = NodeText(objRule, "success_database")
                .fail_command = NodeText(objRule, "fail_command")
                .fail_type = CheckValueInt(NodeText(objRule, "fail_type"))
                .fail_database = NodeText(objRule, "fail_database")
                .sequential_rule = CheckValueInt(NodeText(objRule, "sequential_rule"))

                ' For rules without an ActionProp element, every one of these properties becomes
                ' 0.
                .Status = CheckValueInt(NodeText(objActionProp, "Status"))
                .Recovery = CheckValueInt(NodeText(objActionProp, "Recovery"))
                .UserAccess = CheckValueInt(NodeText(objActionProp, "UserAccess"))
                .Updateability = CheckValueInt(NodeText(objActionProp, "Updateability"))
                .AutoClose = CheckValueInt(NodeText(objActionProp, "AutoClose"))
                .AutoCreateStatistics = CheckValueInt(NodeText(objActionProp, "AutoCreateStatistics"))
                .AutoShrink = CheckValueInt(NodeText(objActionProp, "AutoShrink"))
                .AutoUpdateStatistics = CheckValueInt(NodeText(objActionProp, "AutoUpdateStatistics"))
                .RecursiveTriggersEnabled = CheckValueInt(NodeText(objActionProp, "RecursiveTriggersEnabled"))
                .TornPageDetectionEnabled = CheckValueInt(NodeText(objActionProp, "TornPageDetectionEnabled"))
                .CloseCursorsOnCommit = CheckValueInt(NodeText(objActionProp, "CloseCursorsOnCommit"))
                .LocalCursorDefault = CheckValueInt(NodeText(objActionProp, "LocalCursorDefault"))
                .AnsiNullDefault = CheckValueInt(NodeText(objActionProp, "AnsiNullDefault"))
                .AnsiNullsEnabled = CheckValueInt(NodeText(objActionProp, "AnsiNullsEnabled"))
                .AnsiPaddingEnabled = CheckValueInt(NodeText(objActionProp, "AnsiPaddingEnabled"))
                .AnsiWarningsEnabled = CheckValueInt(NodeText(objActionProp, "AnsiWarningsEnabled"))
                .ArithmeticAbortEnabled = CheckValueInt(NodeText(objActionProp, "ArithmeticAbortEnabled"))
                .NullConcat = CheckValueInt(NodeText(objActionProp, "NullConcat"))
                .NumericRoundAbortEnabled = CheckValueInt(NodeText(objActionProp, "NumericRoundAbortEnabled"))
                .QuotedIdentifiersEnabled = CheckValueInt(NodeText(objActionProp, "QuotedIdentifiersEnabled"))
            End With
            Dim objImportControl As New Import(EnterpriseModule.Servers.SqlManageServer)
            ' The rule is not written here. The Import method and its parameters are queued under
            ' a label such as "Importing:" followed by the rule name, for DynamicActionForm.
            m_colActions.AddAction("Importing:" + objImportRule.rule_name, AddressOf objImportControl.ImportMaintenanceRule, False, objImportRule)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The text of a child element, or "" when the node or the element is missing.
    ''' </summary>
    Private Function NodeText(ByVal objNode As Xml.XmlNode, ByVal strName As String) As String
        If objNode Is Nothing OrElse objNode.Item(strName) Is Nothing Then Return ""
        Return objNode.Item(strName).InnerText
    End Function
    '*********************************
    Private Sub InsertRuleSuite(ByVal objRule As Xml.XmlElement)
        Dim mSuite_name As String
        Dim mRule_category As Integer
        Dim mRule_name As String
        Try
            mSuite_name = objRule.Item("suite_name").InnerText
            ' The category text is late-converted to Integer. Empty or non-numeric text throws,
            ' and the suite is skipped after the error is logged.
            mRule_category = objRule.Item("rule_category").InnerText
            mRule_name = objRule.Item("rule_name").InnerText
            Dim objimportRuleSuites As New Import.StuImportSuites
            objimportRuleSuites.rule_category = mRule_category
            objimportRuleSuites.rule_name = mRule_name
            objimportRuleSuites.suite_name = mSuite_name
            Dim objimportControl As New Import(EnterpriseModule.Servers.SqlManageServer)
            ' Each element pairs one suite with one rule, so several rules in the same suite
            ' produce entries that share one label.
            m_colActions.AddAction("Importing:" + mSuite_name, AddressOf objimportControl.ImportMaintenanceRuleSuite, False, objimportRuleSuites)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
    '*********************************
    Private Sub InsertTsmSettings(ByVal objTsmSettings As Xml.XmlElement)
        Dim mtsm_node As String
        Dim mtsm_password As String
        Dim mtsm_file As String
        Dim minherit_defaults As Boolean
        ' Unlike the other Insert methods, a failure here is not logged; the entry is simply not
        ' queued.
        Try
            mtsm_node = objTsmSettings.Item("tsm_node").InnerText
            mtsm_password = objTsmSettings.Item("tsm_password").InnerText
            mtsm_file = objTsmSettings.Item("tsm_file").InnerText
            minherit_defaults = objTsmSettings.Item("inherit_defaults").InnerText
            Dim objImprorTsmSettings As New Import.StuImportTsm
            objImprorTsmSettings.tsm_node = mtsm_node
            objImprorTsmSettings.tsm_password = mtsm_password
            objImprorTsmSettings.tsm_file = mtsm_file
            objImprorTsmSettings.inherit_defaults = minherit_defaults
            Dim objImportControl As New Import(EnterpriseModule.Servers.SqlManageServer)
            m_colActions.AddAction("Importing:" + mtsm_node, AddressOf objImportControl.ImportMaintenanceTsmSettings, False, objImprorTsmSettings)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns Object so that empty text can yield Nothing, which an Integer target reads as 0.
    ''' CInt rounds fractional text to even, so "2.5" gives 2, and it throws on non-numeric text.
    ''' </summary>
    Private Function CheckValueInt(ByVal Value As String) As Object

        If Not Value = "" Then
            Return CInt(Value.ToString)
        Else
            Return Nothing
        End If
    End Function

    Private Function CheckValueString(ByVal Value As String) As String

        If Not Value = "" Then
            Return Value.ToString
        Else
            Return ("")
        End If
    End Function
    '*********************************
    Private Sub ezmsImportRepository_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' OK stays disabled until a path is typed or Browse loads a file.
        ButtonOkEnabled = False
    End Sub

    Private Sub picHelpNotifi_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picHelpNotifi.MouseEnter
        lblRemarks.Text = c_ExportMaintans
    End Sub

    Private Sub picHelpNotifi_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picHelpNotifi.MouseLeave
        lblRemarks.Text = ""
    End Sub

    Private Sub picHelpMainta_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picHelpMainta.MouseEnter
        lblRemarks.Text = c_ExportNotification
    End Sub

    Private Sub picHelpMainta_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picHelpMainta.MouseLeave
        lblRemarks.Text = ""
    End Sub


#End Region

    ''' <summary>
    ''' A typed path enables OK, which loads it. The last text box changed decides the state, even
    ''' if the other one is still filled.
    ''' </summary>
    Private Sub txtMaintenanceLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaintenanceLocation.TextChanged
        Try

            If Not txtMaintenanceLocation.Text = "" Then
                ButtonOkEnabled = True
            Else
                ButtonOkEnabled = False
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors txtMaintenanceLocation_TextChanged. Browse also fires it when it fills the box.
    ''' </summary>
    Private Sub txtNotificationLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNotificationLocation.TextChanged
        If Not txtNotificationLocation.Text = "" Then
            ButtonOkEnabled = True
        Else
            ButtonOkEnabled = False
        End If
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Try
            ' Created after InitializeComponent and kept for the life of the form, so every OK
            ' click adds to the same collection.
            m_colActions = New DynamicActionMethodCollection("Starting Repository Import ", "Repository Import", My.Resources.table_sql_run)
        Catch ex As Exception

        End Try
    End Sub
End Class
