' Serialises configuration tables of the sqlmanage database into XML documents. ExportMaintenance
' writes maintenance rules with their actions, action properties and schedules, followed by rules
' suites and TSM defaults. ExportNoticiationSuite writes alert rules, default SMTP recipients and
' default SNMP server settings. Both functions run every query against the SQL Manage server
' reached through the stored server's ServerCollection, not against the stored server itself. Each
' row becomes one element, and each column becomes a child element named after the column caption;
' that child holds the value as text, or is left empty when the value is DBNull. Neither function
' catches exceptions, so a failed query or an invalid element name stops the whole export.
Option Explicit On 




Imports BelvoNor.Engine.Base


Public Class [Export]

#Region "Class Level Variable Declarations"

    ''' <summary>
    ''' Set once by the constructor; both export functions use it only to reach
    ''' ServerCollection.SqlManageServer.
    ''' </summary>
    Private m_objServer As SQLServer

#End Region

#Region "Class Level Property Declarations"

    Private ReadOnly Property Server() As SQLServer

        Get

            Return (m_objServer)

        End Get

    End Property

#End Region

#Region "Constructors"

    Public Sub New(ByRef objServer As SQLServer)

        m_objServer = objServer

    End Sub

#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Builds a document shaped as MaintenanceRules containing Rules, RulesSuites and TsmSettings,
    ''' in that order. Each container is appended even when its query returns no rows, which leaves
    ''' an empty element.
    ''' </summary>
    Public Function ExportMaintenance() As Xml.XmlDocument

        Dim v_objDataColumn As New DataColumn

        Dim v_objDataColumn2 As New DataColumn

        Dim v_objDataColumn3 As New DataColumn

        Dim v_objXMLDoc As New Xml.XmlDocument

        Dim v_objAtt As Xml.XmlAttribute = Nothing
        Dim v_objElement As Xml.XmlElement
        Dim v_objRootElement As Xml.XmlElement

        Dim v_objXMLDeclaration As Xml.XmlDeclaration
        Dim v_strCommand As String
        Dim v_strCommand2 As String

        Dim v_strCommand3 As String
        Dim v_objRulesElement As Xml.XmlElement

        Dim v_objTSMElement As Xml.XmlElement

        Dim v_objSchedulesElement As Xml.XmlElement = Nothing
        Dim v_objSchedule As Xml.XmlNode


        ' Passing Nothing for encoding and standalone gives a declaration that carries only
        ' version="1.0".
        v_objXMLDeclaration = v_objXMLDoc.CreateXmlDeclaration("1.0", Nothing, Nothing)

        ' Add the new node to the document.
        v_objXMLDoc.AppendChild(v_objXMLDeclaration)

        'Create the Root Element
        v_objRootElement = v_objXMLDoc.CreateElement("MaintenanceRules")

        'append the Root element to the Document
        v_objXMLDoc.AppendChild(v_objRootElement)

        'Creating the node that holds the RULES
        v_objRulesElement = v_objXMLDoc.CreateElement("Rules")

        'append the RULES element to the root element 
        v_objRootElement.AppendChild(v_objRulesElement)

        'Obtaining the Rules done from the SQL Manage database
        v_strCommand = "SELECT * FROM sqlmanage..ET_RULES"

        ' Adds one Rule element per ET_RULES row. Its children follow the table's column order,
        ' with lookups spliced in where the action_id and schedule_id columns fall.
        For Each obj_row As DataRow In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect(v_strCommand, 60, "", True, Nothing).Rows

            v_objSchedule = v_objXMLDoc.CreateElement("Rule")

            v_objRulesElement.AppendChild(v_objSchedule)

            For Each v_objDataColumn In obj_row.Table.Columns

                ' Select Case True runs the first case whose condition holds, so each column is
                ' handled once. The action_id and schedule_id columns are replaced by their
                ' looked-up Actions and Schedules elements and are not written as plain values.
                Select Case (True)

                    ' Only a non-null rule_category equal to 0 triggers the ActionProp lookup, and
                    ' in that case no rule_category element is written. Any other value, or
                    ' DBNull, fails this case and falls to Case Else, which copies it as a plain
                    ' element. AndAlso stops before the comparison when the value is DBNull.
                    Case (v_objDataColumn.Caption = "rule_category") AndAlso Not IsDBNull(obj_row("rule_category")) AndAlso (obj_row("rule_category") = 0)

                        ' ET_ACTION_PROP is matched on its id against this rule's action_id, the
                        ' same key used for the ET_ACTION lookup below. The key is sent as a
                        ' quoted string literal.
                        v_strCommand2 = "SELECT * FROM sqlmanage..ET_ACTION_PROP WHERE id = '" & Trim(SQLManageModule.IgnoreNullInteger(obj_row("action_id"), -1).ToString) & "'"

                        For Each obj_row2 As DataRow In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect(v_strCommand2, 60, "", True, Nothing).Rows

                            v_objElement = v_objXMLDoc.CreateElement("ActionProp")
                            v_objSchedule.AppendChild(v_objElement)

                            ' The looked-up row's id column is left out; every other column
                            ' becomes a child of ActionProp.
                            For Each v_objDataColumn2 In obj_row2.Table.Columns

                                If v_objDataColumn2.Caption <> "id" Then

                                    v_objSchedulesElement = v_objXMLDoc.CreateElement(v_objDataColumn2.Caption)

                                    ' The empty Then branch leaves a DBNull column without text,
                                    ' but the element is still appended, so the column always
                                    ' appears.
                                    If IsDBNull(obj_row2(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn2.Caption, "")))) Then

                                    Else

                                        v_objSchedulesElement.InnerText = obj_row2(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn2.Caption, "")))
                                    End If

                                    v_objElement.AppendChild(v_objSchedulesElement)

                                End If

                            Next

                        Next
                    ' Each matching ET_ACTION row adds an Actions element under the Rule. With no
                    ' match, the Rule simply has no Actions child.
                    Case (v_objDataColumn.Caption = "action_id")
                        v_strCommand2 = "SELECT * FROM sqlmanage..ET_ACTION WHERE id = '" & Trim(SQLManageModule.IgnoreNullInteger(obj_row("action_id"), -1).ToString) & "'"

                        ' Several ET_ACTION rows sharing the same id would each add their own
                        ' Actions element.
                        For Each obj_row2 As DataRow In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect(v_strCommand2, 60, "", True, Nothing).Rows

                            v_objElement = v_objXMLDoc.CreateElement("Actions")
                            v_objSchedule.AppendChild(v_objElement)

                            For Each v_objDataColumn2 In obj_row2.Table.Columns

                                If v_objDataColumn2.Caption <> "id" Then

                                    v_objSchedulesElement = v_objXMLDoc.CreateElement(v_objDataColumn2.Caption)

                                    If IsDBNull(obj_row2(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn2.Caption, "")))) Then

                                    Else

                                        v_objSchedulesElement.InnerText = obj_row2(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn2.Caption, "")))
                                    End If

                                    v_objElement.AppendChild(v_objSchedulesElement)

                                End If

                            Next

                        Next

                    Case (v_objDataColumn.Caption = "schedule_id")
                        ' ET_SCHEDULE rows matching schedule_id become Schedules elements, built
                        ' the same way as Actions and also omitting id.
                        v_strCommand3 = "SELECT * FROM sqlmanage..ET_SCHEDULE WHERE id = '" & Trim(SQLManageModule.IgnoreNullInteger(obj_row("schedule_id"), -1).ToString) & "'"

                        For Each obj_row3 As DataRow In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect(v_strCommand3, 60, "", True, Nothing).Rows

                            v_objElement = v_objXMLDoc.CreateElement("Schedules")
                            v_objSchedule.AppendChild(v_objElement)

                            For Each v_objDataColumn3 In obj_row3.Table.Columns

                                If v_objDataColumn3.Caption <> "id" Then

                                    v_objSchedulesElement = v_objXMLDoc.CreateElement(v_objDataColumn3.Caption)

                                    If IsDBNull(obj_row3(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn3.Caption, "")))) Then

                                    Else

                                        v_objSchedulesElement.InnerText = obj_row3(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn3.Caption, "")))
                                    End If

                                    v_objElement.AppendChild(v_objSchedulesElement)

                                End If

                            Next

                        Next

                    ' The value's string form is compared with "True". A bit column holding true
                    ' is written as 1, while false or DBNull (whose ToString is empty) is written
                    ' as 0.
                    Case (v_objDataColumn.Caption = "sequential_rule")
                        v_objSchedulesElement = v_objXMLDoc.CreateElement(v_objDataColumn.Caption)

                        If obj_row(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn.Caption, ""))).ToString = "True" Then
                            v_objSchedulesElement.InnerText = 1

                        Else
                            v_objSchedulesElement.InnerText = 0

                        End If

                        v_objSchedule.AppendChild(v_objSchedulesElement)

                    Case Else

                        ' Any other column, including a non-zero rule_category, is copied as text.
                        ' InnerText receives the late-bound string conversion of the value, so a
                        ' numeric 5 becomes "5".
                        v_objSchedulesElement = v_objXMLDoc.CreateElement(v_objDataColumn.Caption)

                        If IsDBNull(obj_row(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn.Caption, "")))) Then


                        Else
                            v_objSchedulesElement.InnerText = obj_row(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn.Caption, "")))

                        End If

                        v_objSchedule.AppendChild(v_objSchedulesElement)


                End Select

            Next

        Next

        ' The same variable is reused later for the TsmSettings container. The RulesSuites element
        ' stays in the tree because it has already been appended.
        v_objTSMElement = v_objXMLDoc.CreateElement("RulesSuites")
        'append the rules suites element to the root element
        v_objRootElement.AppendChild(v_objTSMElement)

        v_strCommand2 = "SELECT * FROM sqlmanage..ET_RULES_SUITE"

        For Each obj_row5 As DataRow In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect(v_strCommand2, 60, "", True, Nothing).Rows

            v_objElement = v_objXMLDoc.CreateElement("RulesSuite")
            v_objTSMElement.AppendChild(v_objElement)

            ' Unlike the rule lookups, rules suite rows keep their id column, and no value
            ' conversion is done.
            For Each v_objDataColumn In obj_row5.Table.Columns

                v_objSchedulesElement = v_objXMLDoc.CreateElement(v_objDataColumn.Caption)

                If IsDBNull(obj_row5(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn.Caption, "")))) Then

                Else
                    v_objSchedulesElement.InnerText = obj_row5(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn.Caption, "")))

                End If

                v_objElement.AppendChild(v_objSchedulesElement)

            Next

        Next

        'creating the option for TSM if there is one
        v_objTSMElement = v_objXMLDoc.CreateElement("TsmSettings")
        'append the TSM element to the root element
        v_objRootElement.AppendChild(v_objTSMElement)

        'Obtaining the TSM settings from the SQL Manage database
        v_strCommand2 = "SELECT * FROM sqlmanage..ET_TSM_DEFAULT"

        For Each obj_row4 As DataRow In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect(v_strCommand2, 60, "", True, Nothing).Rows

            v_objElement = v_objXMLDoc.CreateElement("TSM")
            v_objTSMElement.AppendChild(v_objElement)

            For Each v_objDataColumn In obj_row4.Table.Columns

                v_objSchedulesElement = v_objXMLDoc.CreateElement(v_objDataColumn.Caption)

                ' The DBNull test comes first, so a null inherit_defaults is left empty rather
                ' than written as 0, unlike sequential_rule above. A non-null value whose text is
                ' "True" becomes 1, and anything else becomes 0.
                If IsDBNull(obj_row4(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn.Caption, "")))) Then

                ElseIf v_objDataColumn.Caption = "inherit_defaults" Then
                    If obj_row4(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn.Caption, ""))).ToString = "True" Then
                        v_objSchedulesElement.InnerText = 1

                    Else
                        v_objSchedulesElement.InnerText = 0

                    End If

                Else
                    v_objSchedulesElement.InnerText = obj_row4(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn.Caption, "")))

                End If

                v_objElement.AppendChild(v_objSchedulesElement)

            Next

        Next

        'returning the xml document node
        Return (v_objXMLDoc)

    End Function

    ''' <summary>
    ''' Builds a document shaped as NotifactionSuite containing Alerts, SMTPRecipents and
    ''' SnmpDetails, in that order. Each section is filled by copying every column of every row of
    ''' one table, id included. DBNull values leave empty elements, and no value conversion is done.
    ''' </summary>
    Public Function ExportNoticiationSuite() As Xml.XmlDocument

        Dim v_objDataColumn As New DataColumn

        Dim v_objDataColumn2 As New DataColumn

        Dim v_objDataColumn3 As New DataColumn

        Dim v_objXMLDoc As New Xml.XmlDocument

        Dim v_objAtt As Xml.XmlAttribute = Nothing
        Dim v_objElement As Xml.XmlElement
        Dim v_objRootElement As Xml.XmlElement
        Dim v_objAlerts As Xml.XmlElement

        Dim v_objXMLDeclaration As Xml.XmlDeclaration
        Dim v_strCommand As String
        Dim v_strCommand2 As String
        Dim v_strCommand3 As String

        Dim v_objTSMElement As Xml.XmlElement
        Dim v_objSnmpElement As Xml.XmlElement

        Dim v_objSchedulesElement As Xml.XmlElement = Nothing
        Dim v_objSchedule As Xml.XmlNode

        v_objXMLDeclaration = v_objXMLDoc.CreateXmlDeclaration("1.0", Nothing, Nothing)

        ' Add the new node to the document.
        v_objXMLDoc.AppendChild(v_objXMLDeclaration)

        'Creating root element
        v_objRootElement = v_objXMLDoc.CreateElement("NotifactionSuite")

        'append the Root element to the Document
        v_objXMLDoc.AppendChild(v_objRootElement)

        'Creating the node that holds the Alert
        v_objAlerts = v_objXMLDoc.CreateElement("Alerts")

        'append the Alert element to the root element
        v_objRootElement.AppendChild(v_objAlerts)

        'Obtaining the alert rules from the SQL Manage database
        v_strCommand = "SELECT * FROM sqlmanage..ET_ALERTS_RULES"

        ' Adds one ALERT element per ET_ALERTS_RULES row; its children follow the column order of
        ' that result.
        For Each obj_row As DataRow In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect(v_strCommand, 60, "", True, Nothing).Rows

            v_objSchedule = v_objXMLDoc.CreateElement("ALERT")
            v_objAlerts.AppendChild(v_objSchedule)

            For Each v_objDataColumn In obj_row.Table.Columns

                ' Column captions become element names as they stand. A caption containing
                ' characters not allowed in an XML name makes CreateElement throw, which ends the
                ' export.
                v_objSchedulesElement = v_objXMLDoc.CreateElement(v_objDataColumn.Caption)

                If IsDBNull(obj_row(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn.Caption, "")))) Then

                Else
                    v_objSchedulesElement.InnerText = obj_row(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn.Caption, "")))
                End If

                v_objSchedule.AppendChild(v_objSchedulesElement)

            Next

        Next

        'creating the node that holds the SMTP recipients
        v_objTSMElement = v_objXMLDoc.CreateElement("SMTPRecipents")
        'append the SMTP recipients element to the root element
        v_objRootElement.AppendChild(v_objTSMElement)

        'Obtaining the default SMTP recipients from the SQL Manage database
        v_strCommand2 = "SELECT * FROM sqlmanage..ET_SMTP_RECIPIENTS_DEFAULT"

        ' Each default SMTP recipient row becomes one Recipents element under SMTPRecipents.
        For Each obj_row2 As DataRow In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect(v_strCommand2, 60, "", True, Nothing).Rows

            v_objElement = v_objXMLDoc.CreateElement("Recipents")
            v_objTSMElement.AppendChild(v_objElement)

            For Each v_objDataColumn In obj_row2.Table.Columns

                v_objSchedulesElement = v_objXMLDoc.CreateElement(v_objDataColumn.Caption)

                If IsDBNull(obj_row2(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn.Caption, "")))) Then

                Else
                    v_objSchedulesElement.InnerText = obj_row2(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn.Caption, "")))

                End If

                v_objElement.AppendChild(v_objSchedulesElement)

            Next

        Next

        'creating the option for SNMP if there is one
        v_objSnmpElement = v_objXMLDoc.CreateElement("SnmpDetails")
        'append the SNMP element to the root element
        v_objRootElement.AppendChild(v_objSnmpElement)

        'Obtaining the default SNMP server settings from the SQL Manage database
        v_strCommand3 = "SELECT * FROM sqlmanage..ET_SNMP_SERVER_DEFAULT"

        ' Each default SNMP server row becomes one Snmp element; with no rows, SnmpDetails is left
        ' empty.
        For Each obj_row3 As DataRow In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect(v_strCommand3, 60, "", True, Nothing).Rows

            v_objElement = v_objXMLDoc.CreateElement("Snmp")
            v_objSnmpElement.AppendChild(v_objElement)

            For Each v_objDataColumn In obj_row3.Table.Columns

                v_objSchedulesElement = v_objXMLDoc.CreateElement(v_objDataColumn.Caption)

                If IsDBNull(obj_row3(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn.Caption, "")))) Then

                Else
                    v_objSchedulesElement.InnerText = obj_row3(Trim(SQLManageModule.IgnoreNullString(v_objDataColumn.Caption, "")))

                End If

                v_objElement.AppendChild(v_objSchedulesElement)

            Next

        Next

        'returning the xml document node
        Return (v_objXMLDoc)

    End Function

#End Region

End Class
