Imports BelvoNor.Engine.Base

Public Class CustomAlertSettings

    Private m_objServer As SQLServer

    Public Sub New(ByRef objServer As SQLServer)
        m_objServer = objServer
        ' Alerts must be loaded before parameters, because a parameter is only attached to an
        ' alert that already exists in the structure.
        LoadAlertDefinition()
        LoadParamDefinition()
    End Sub

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Private ReadOnly Property AlertDefinitionTableName() As String
        Get
            ' The repository server reads and writes the EZMPR tables and a managed server the
            ' EZMPS tables. Every query in this class goes through these two properties.
            If (Server.SQLManage.IsSQLManageServer) Then
                Return "EZMPR_ALERT_DEF"
            Else
                Return "EZMPS_ALERT_DEF"
            End If
        End Get
    End Property

    Private ReadOnly Property AlertParamTableName() As String
        Get
            If (Server.SQLManage.IsSQLManageServer) Then
                Return "EZMPR_ALERT_PARAM_DEF"
            Else
                Return "EZMPS_ALERT_PARAM_DEF"
            End If
        End Get
    End Property

    'Server level categories collection
    Private m_colServerCategories As CustomAlertDefinitionCategoryCollection
    ''' <summary>
    ''' The collection is created on first access, so both category collections exist before
    ''' LoadAlertDefinition adds to them.
    ''' </summary>
    Private ReadOnly Property ServerCategories() As CustomAlertDefinitionCategoryCollection
        Get
            If (m_colServerCategories Is Nothing) Then
                m_colServerCategories = New CustomAlertDefinitionCategoryCollection(Server, CustomAlertDefinition.AlertAppliesToEnum.SERVER)
            End If
            Return m_colServerCategories
        End Get
    End Property

    'Database level categories collection
    Private m_colDatabaseCategories As CustomAlertDefinitionCategoryCollection
    Private ReadOnly Property DatabaseCategories() As CustomAlertDefinitionCategoryCollection
        Get
            If (m_colDatabaseCategories Is Nothing) Then
                m_colDatabaseCategories = New CustomAlertDefinitionCategoryCollection(Server, CustomAlertDefinition.AlertAppliesToEnum.DATABASE)
            End If
            Return m_colDatabaseCategories
        End Get
    End Property

    '
    'Provides access to the alert categories collection
    'if the parameter passed is invlid, meaning an AlertAppliesToEnum category that doesn't
    'exist is passed then the function return Nothing
    '

    Default Public ReadOnly Property AlertCategories(ByVal enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum) As CustomAlertDefinitionCategoryCollection
        Get
            Select Case (enuAppliesTo)
                Case CustomAlertDefinition.AlertAppliesToEnum.SERVER
                    Return ServerCategories
                Case CustomAlertDefinition.AlertAppliesToEnum.DATABASE
                    Return DatabaseCategories
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    '
    'Loads the custom alert definitions into a category based structure
    '

    Private Sub LoadAlertDefinition()

        'gets the custom alert definitions from on the repository server and populates the structures
        For Each row As DataRow In Server.Query.ExecuteDataSelect("SELECT * FROM sqlmanage.." & AlertDefinitionTableName, 60, "", True).Rows

            ' A null applies_to becomes 0. If the value matches neither SERVER nor DATABASE, the
            ' indexer returns Nothing and the ContainsKey call below throws.
            Dim enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum = SQLManageModule.IgnoreNullInteger( _
                row.Item("applies_to"), 0)

            ' A null category becomes an empty name and is stored as a category of its own.
            If Not Me(enuAppliesTo).ContainsKey(SQLManageModule.IgnoreNullString(row.Item("alert_category"), "")) Then
                Me.AlertCategories(enuAppliesTo).Add(SQLManageModule.IgnoreNullString(row.Item("alert_category"), ""))
            End If

            ' Alerts are keyed by name within a category. When the repository has duplicate names,
            ' the first row read wins and later rows are skipped.
            If Not Me(enuAppliesTo)(SQLManageModule.IgnoreNullString(row.Item("alert_category"), "")).Alerts.ContainsKey(SQLManageModule.IgnoreNullString(row.Item("alert_name"), "")) Then
                Me(enuAppliesTo)(SQLManageModule.IgnoreNullString(row.Item("alert_category"), "")).Alerts.Add(SQLManageModule.IgnoreNullInteger(row.Item("id"), -1), _
                SQLManageModule.IgnoreNullString(row.Item("alert_name"), ""), _
                SQLManageModule.IgnoreNullString(row.Item("alert_line_text"), ""), _
                SQLManageModule.IgnoreNullInteger(row.Item("monitor_type"), 0), _
                SQLManageModule.IgnoreNullString(row.Item("monitor_modified_field"), ""), _
                SQLManageModule.IgnoreNullString(row.Item("preliminary_query"), ""), _
                SQLManageModule.IgnoreNullString(row.Item("base_query"), ""), _
                SQLManageModule.IgnoreNullString(row.Item("alert_active_text"), ""), _
                SQLManageModule.IgnoreNullString(row.Item("monitor_execution_context"), ""), _
                SQLManageModule.IgnoreNullBoolean(row.Item("monitor_time_based"), False), _
                SQLManageModule.IgnoreNullInteger(row.Item("monitor_time_based_default_interval"), 0), _
                SQLManageModule.IgnoreNullBoolean(row.Item("active"), False), _
                SQLManageModule.IgnoreNullBoolean(row.Item("execute_action"), False), _
                SQLManageModule.IgnoreNullString(row.Item("action_query"), ""), _
                SQLManageModule.IgnoreNullBoolean(row.Item("use_for_defaults"), False), _
                SQLManageModule.IgnoreNullInteger(row.Item("default_severity"), 0), _
                SQLManageModule.IgnoreNullBoolean(row.Item("auto_dismiss_alert"), False))
            End If

        Next
    End Sub

    '
    'Loads the custom alert definitions parameters into the alert definitions structures
    '

    Private Sub LoadParamDefinition()
        Dim strCategory, strAlert As String
        Dim enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum
        Dim intParamId As Integer

        'gets the custom alert definitions from on the repository server and populates the structures
        For Each row As DataRow In Server.Query.ExecuteDataSelect("SELECT * FROM sqlmanage.." & AlertParamTableName, 60, "", True).Rows

            strCategory = SQLManageModule.IgnoreNullString(row.Item("alert_category"), "")
            strAlert = SQLManageModule.IgnoreNullString(row.Item("alert_name"), "")
            intParamId = SQLManageModule.IgnoreNullInteger(row.Item("param_id"), -1)
            enuAppliesTo = SQLManageModule.IgnoreNullInteger(row.Item("applies_to"), 0)

            ' A parameter row is skipped in four cases: param_id is null (read as -1) or below 1,
            ' its category is not loaded, its alert is not loaded, or that param_id was already
            ' added. So among duplicates the first row wins.
            If intParamId >= 1 AndAlso Me(enuAppliesTo).ContainsKey(strCategory) AndAlso Me(enuAppliesTo)(strCategory).Alerts.ContainsKey(strAlert) AndAlso _
                (Not Me(enuAppliesTo)(strCategory).Alerts(strAlert).Params.ContainsKey(intParamId)) Then
                Me(enuAppliesTo)(strCategory).Alerts(strAlert).Params.Add(SQLManageModule.IgnoreNullInteger(row.Item("id"), -1), _
                intParamId, _
                SQLManageModule.IgnoreNullInteger(row.Item("control_type"), 0), _
                SQLManageModule.IgnoreNullInteger(row.Item("control_width"), 0), _
                SQLManageModule.IgnoreNullInteger(row.Item("list_source"), 0), _
                SQLManageModule.IgnoreNullString(row.Item("list_data"), ""), _
                SQLManageModule.IgnoreNullString(row.Item("list_default"), ""), _
                SQLManageModule.IgnoreNullInteger(row.Item("numeric_min"), 0), _
                SQLManageModule.IgnoreNullInteger(row.Item("numeric_max"), 0), _
                SQLManageModule.IgnoreNullInteger(row.Item("numeric_default"), 0), _
                SQLManageModule.IgnoreNullString(row.Item("text_default"), ""), _
                SQLManageModule.IgnoreNullString(row.Item("text_before"), ""), _
                SQLManageModule.IgnoreNullString(row.Item("text_after"), ""), _
                SQLManageModule.IgnoreNullString(row.Item("default_value_selected"), ""))
            End If

        Next

    End Sub

    '
    'Synchronizes the managed servers definitions with the repository one
    '
    '
    'NOTES:
    '======
    '
    ' 1. Synchronize method is a sinchronization feature in Pro version of AlneTro and is
    '    performed on a remote server and inserts the definitions on on the server where the
    '    the method is executed on. Thus, the method is designed not to be executed on the repository
    '    server, but it is mentioned in the documentation
    '
    ' 2. Synchronize method performs the following tasks:
    '
    '    2.1 Removes the parameters that where deleted from both the repository and the managed server
    '        this functionality is procided by the logic used instead selecting all parameters and performing
    '        delete and insert.
    '
    '    2.2 Removes the alerts that where deleted from both the repository and the managed server
    '        this functionality is performed inside the for loop
    '
    '    2.3 Removes the alert categories that where deleted from both the repository and the managed server
    '        this functionality is also performed inside the for loop
    '
    '    2.4 Inserts the new parameters on the repository server in the managed server alert parameters table and
    '        updates existing ones
    '
    '    2.5 Inserts the new alerts on the repository server in the managed server alert definitions table and
    '        updates existing ones.
    '
    '    2.6 Insrts the new alert categories on the repository server in the managed server alert categories table
    '
    ' 3. Synchronize method takes on paramter of AlertAppliesToEnum type. This informs the method about the
    '    the type of definition to synchronize. The method is executed from the AlneTroProWiz where the 
    '    user is forced to enter ALL the alert definitions.
    '    
    ' 4. The resirect field from the alert definition version and the grabbed values are not synchronized at
    '    this time. 
    '

    Public Sub Synchronize(ByVal enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum)
        ' The repository's own collections are the source of the sync. Running it there would
        ' compare the tables with themselves and delete against their own lists.
        If Server.SQLManage.IsSQLManageServer Then
            Throw New Exception("Synchronize method can only be executed on a managed server and NOT the repository")
        End If

        Dim strQuery As String = ""
        Dim strCategories As String = ""
        Dim strAlerts As String = ""

        ' The source is the repository server's collection. Me(enuAppliesTo) is the managed
        ' server's structure that gets updated.
        For Each objCategory As CustomAlertDefinitionCategory In Server.ServerCollection.SqlManageServer.SQLManage.AlertSettings.AlertCategories(enuAppliesTo).Values
            strAlerts = ""
            ' The category is added first so the Me(enuAppliesTo)(objCategory.Name) lookups below
            ' always find it.
            If Not Me(enuAppliesTo).ContainsKey(objCategory.Name) Then
                Me(enuAppliesTo).Add(objCategory.Name)
            End If

            Dim strParamIds As String

            For Each objAlert As CustomAlertDefinition In objCategory.Alerts.Values
                'objAlert is the alert definition
                strParamIds = ""

                ' strParamIds was reset above for each alert, so the parameter delete only
                ' considers this alert's ids.
                Dim objManagedAlert As CustomAlertDefinition = Nothing
                'Updates or inserts the alert defintion 
                If Me(enuAppliesTo)(objCategory.Name).Alerts.ContainsKey(objAlert.Name) Then
                    'Alert is present in alert settings

                    objManagedAlert = Me(enuAppliesTo)(objCategory.Name).Alerts.Item(objAlert.Name)
                    ' The existing managed entry is overwritten with every repository field. The
                    ' repository id is not passed, so the managed id stays.
                    objManagedAlert.Save(objAlert.Name, _
                        objAlert.LineText, _
                        objAlert.MonitorType, _
                        objAlert.MonitorModifiedField, _
                        objAlert.PreliminaryQuery, _
                        objAlert.BaseQuery, _
                        objAlert.ActiveMessage, _
                        objAlert.ExecutionContext, _
                        objAlert.MonitorTimeBased, _
                        objAlert.MonitorTimeBasedDefaultInterval, _
                        objAlert.Active, _
                        objAlert.ExecuteAction, _
                        objAlert.ActionQuery, _
                        objAlert.UseForDefault, _
                        objAlert.DefaultSeverity, _
                        objAlert.AutoDismissAlert)

                Else
                    'Alert is NOT present in alert settings
                    Me(enuAppliesTo)(objCategory.Name).Alerts.Add(objAlert.Name, _
                        objAlert.LineText, _
                        objAlert.MonitorType, _
                        objAlert.MonitorModifiedField, _
                        objAlert.PreliminaryQuery, _
                        objAlert.BaseQuery, _
                        objAlert.ActiveMessage, _
                        objAlert.ExecutionContext, _
                        objAlert.MonitorTimeBased, _
                        objAlert.MonitorTimeBasedDefaultInterval, _
                        objAlert.Active, _
                        objAlert.ExecuteAction, _
                        objAlert.ActionQuery, _
                        objAlert.UseForDefault, _
                        objAlert.DefaultSeverity, _
                        objAlert.AutoDismissAlert)

                    ' The alert is read back after Add so the parameter loop below works on the
                    ' managed object, not on the repository one.
                    objManagedAlert = Me(enuAppliesTo)(objCategory.Name).Alerts.Item(objAlert.Name)

                End If

                'objAlert is the alert definition
                For Each objParam As CustomAlertParameter In objAlert.Params.Values
                    'objParameter is the parameter
                    If (objManagedAlert.Params.ContainsKey(objParam.ParamId)) Then
                        'Parameter is present in alert settings
                        objManagedAlert.Params.Item(objParam.ParamId).Save( _
                                                        objParam.ControlType, _
                                                        objParam.ControlWidth, _
                                                        objParam.ListSource, _
                                                        objParam.ListData, _
                                                        objParam.ListDefaultValue, _
                                                        objParam.NumericMin, _
                                                        objParam.NumericMax, _
                                                        objParam.NumericDefaultValue, _
                                                        objParam.TextDefaultValue, _
                                                        objParam.TextBefore, _
                                                        objParam.TextAfter, _
                                                        objParam.DefaultValueSelected)

                    Else
                        'Parameter is NOT present in alert settings
                        objManagedAlert.Params.Add(objParam.ParamId, _
                                                        objParam.ControlType, _
                                                        objParam.ControlWidth, _
                                                        objParam.ListSource, _
                                                        objParam.ListData, _
                                                        objParam.ListDefaultValue, _
                                                        objParam.NumericMin, _
                                                        objParam.NumericMax, _
                                                        objParam.NumericDefaultValue, _
                                                        objParam.TextDefaultValue, _
                                                        objParam.TextBefore, _
                                                        objParam.TextAfter, _
                                                        objParam.DefaultValueSelected)

                    End If

                    'Collects the parameter ids, so the parameters that where deleted from the server side can be removed
                    If strParamIds <> "" Then
                        ' This builds a plain integer list. For ids 1, 2 and 5 it gives "1, 2, 5",
                        ' which is used in the NOT IN clause.
                        strParamIds &= ", "
                    End If
                    strParamIds &= objParam.ParamId.ToString()

                Next

                ' This runs after the parameter saves for this alert, so the only params that
                ' remain are those whose ids the repository listed. If the repository alert has no
                ' parameters, strParamIds stays empty and every parameter of the alert is deleted.
                strQuery = "DELETE sqlmanage.." & AlertParamTableName & " WHERE alert_name = N'" & Trim(objAlert.Name).Replace("'", "''") & "' " & _
                  "AND alert_category = N'" & Trim(objAlert.Category).Replace("'", "''") & "' AND applies_to = " & objAlert.AppliesTo
                If strParamIds <> "" Then
                    strQuery &= " AND [param_id] NOT IN (" & strParamIds & ")"
                End If
                Server.Query.ExecuteNonQuery(strQuery, 60)

                If strAlerts <> "" Then
                    strAlerts &= ", "
                End If
                ' Names are quoted as Unicode literals with single quotes doubled. For example,
                ' It's becomes N'It''s'.
                strAlerts &= "N'" & objAlert.Name.Replace("'", "''") & "'"
            Next

            ' strAlerts is cleared at the start of each category, so it holds only the names of
            ' this category. Definitions in this category
            ' whose name is not in that list are deleted.
            strQuery = "DELETE sqlmanage.." & AlertDefinitionTableName & " WHERE alert_category = N'" & Trim(objCategory.Name).Replace("'", "''") & "' AND applies_to = " & objCategory.AppliesTo
            If strAlerts <> "" Then
                strQuery &= " AND [alert_name] NOT IN (" & strAlerts & ")"
            End If
            Server.Query.ExecuteNonQuery(strQuery, 60)

            ' This removes the parameter rows of alerts deleted just above. It uses the same
            ' category, applies_to and name list, so it has to stay in step with that statement.
            strQuery = "DELETE sqlmanage.." & AlertParamTableName & " WHERE alert_category = N'" & Trim(objCategory.Name).Replace("'", "''") & "' AND applies_to = " & objCategory.AppliesTo
            If strAlerts <> "" Then
                strQuery &= " AND [alert_name] NOT IN (" & strAlerts & ")"
            End If
            Server.Query.ExecuteNonQuery(strQuery, 60)

            Try
                If strAlerts <> "" Then strAlerts = " AND [alert_name] NOT IN (" & strAlerts & ")"
                'Marks as deleted the alerts that were removed
                Server.Query.ExecuteNonQuery("DELETE sqlmanage..ET_ALERTS_CFG WHERE [applies_to] = " & objCategory.AppliesTo & " AND [alert_category] = N'" & Trim(objCategory.Name).Replace("'", "''") & "'" & strAlerts, 60)
                ' Open alerts are not deleted. They are closed by setting current_status and
                ' end_date, while their configuration rows are deleted.
                Server.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_ALERTS SET [current_status] = 2, [end_date] = GETDATE() WHERE [current_status] = 1 AND [applies_to] = " & objCategory.AppliesTo & " AND [category] = N'" & Trim(objCategory.Name).Replace("'", "''") & "'" & strAlerts, 60)
            Catch ex As Exception
                'This only runs on managed servers, so a failure here is passed on to the caller
                Throw
            End Try


            If strCategories <> "" Then
                strCategories &= ", "
            End If
            ' This uses the same quoting as the alert list and collects every repository category
            ' for the final delete below.
            strCategories &= "N'" & objCategory.Name.Replace("'", "''") & "'"
        Next

        ' This removes definitions whose category is no longer in the repository for this
        ' applies_to. If the repository has no categories at all, strCategories is empty and every
        ' definition for enuAppliesTo is deleted.
        strQuery = "DELETE sqlmanage.." & AlertDefinitionTableName & " WHERE applies_to = " & enuAppliesTo
        If strCategories <> "" Then
            strQuery &= " AND [alert_category] NOT IN (" & strCategories & ")"
        End If
        Server.Query.ExecuteNonQuery(strQuery, 60)

        strQuery = "DELETE sqlmanage.." & AlertParamTableName & " WHERE applies_to = " & enuAppliesTo
        If strCategories <> "" Then
            strQuery &= " AND [alert_category] NOT IN (" & strCategories & ")"
        End If
        Server.Query.ExecuteNonQuery(strQuery, 60)

        'Marks as deleted the alert category alerts that were removed
        Try
            strQuery = "DELETE sqlmanage..ET_ALERTS_CFG WHERE [applies_to] = " & enuAppliesTo
            If strCategories <> "" Then
                strQuery &= " AND [alert_category] NOT IN (" & strCategories & ")"
            End If
            Server.Query.ExecuteNonQuery(strQuery, 60)

            strQuery = "UPDATE sqlmanage..ET_ALERTS SET [current_status] = 2, [end_date] = GETDATE() WHERE [current_status] = 1 AND [applies_to] = " & enuAppliesTo
            If strCategories <> "" Then
                strQuery &= " AND [category] NOT IN (" & strCategories & ")"
            End If
            Server.Query.ExecuteNonQuery(strQuery, 60)
        Catch ex As Exception
            'This only runs on managed servers, so a failure here is passed on to the caller
            Throw
        End Try

    End Sub

    '
    'Checks if there are Alert Definitions
    '

    Public ReadOnly Property HasAlertDefinitions() As Boolean
        Get
            Dim result As Boolean
            Try
                ' A null or empty COUNT becomes "" and CDbl("") throws, so the property returns
                ' False. Any query failure also returns False rather than raising.
                result = (CDbl(SQLManageModule.IgnoreNullString(Server.Query.ExecuteScalar("SELECT COUNT(*) FROM sqlmanage.." & AlertDefinitionTableName, 60, True, "", True), "")) > 0)
            Catch ex As Exception
                result = False
            End Try
            Return result
        End Get
    End Property
End Class
