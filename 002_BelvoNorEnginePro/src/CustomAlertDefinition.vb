' Models custom alert definitions for one server, grouped into named categories under a server or
' database scope. CustomAlertDefinitionCategoryCollection holds the categories keyed by name. Each
' category lazily creates its alert collection, and each definition lazily creates its parameter
' collection. Save writes changed fields to the definition row and re-keys the alert in its
' category when the name changes. DeleteSecure removes the parameters, the configuration rows, the
' definition row and the in-memory entries, and drops the category once it is empty.
Imports System.Xml.XPath
Imports BelvoNor.Engine.Base

''' <summary>
''' An alert is identified in the configuration and parameter tables by the combination of
''' AppliesTo, category name and alert name. Only the definition row is addressed by its numeric Id.
''' </summary>
Public Class CustomAlertDefinition


    Private m_objServer As SQLServer
    ''' <summary>
    ''' Owning category. Category and AppliesTo are read from it rather than stored here, and Save
    ''' and DeleteSecure change the keys in its Alerts dictionary.
    ''' </summary>
    Private m_objAlertCategory As CustomAlertDefinitionCategory

    ''' <summary>
    ''' Used only as the WHERE key for the definition row in Save and DeleteSecure.
    ''' </summary>
    Private m_intAlertId As Integer
    Private m_strAlertName As String
    Private m_strAlertLineText As String
    Private m_enuMonitorType As AlertMonitorTypeEnum
    Private m_strMonitorModifiedField As String
    Private m_strPreliminaryQuery As String
    Private m_strBaseQuery As String
    Private m_strAlertActiveMessage As String
    Private m_strMonitorExecutionContext As String
    Private m_bolMonitorTimeBased As Boolean
    Private m_intMonitorTimeBasedDefaultInterval As Integer
    Private m_bolActive As Boolean
    Private m_bolExecuteAction As Boolean
    Private m_strActionQuery As String
    Private m_bolUseForDefault As Boolean
    Private m_enuDefaultSeverity As Alert.AlertSeverityEnum
    Private m_bolAutoDismissAlert As Boolean

    ''' <summary>
    ''' Stays Nothing until Params is first read.
    ''' </summary>
    Private m_colAlertParameters As CustomAlertParameterCollection

    Public Sub New(ByRef objServer As SQLServer, _
                    ByRef objAlertCategory As CustomAlertDefinitionCategory, _
                    ByVal intAlertId As Integer, _
                    ByVal strAlertName As String, _
                    ByVal strAlertLineText As String, _
                    ByVal enuMonitorType As AlertMonitorTypeEnum, _
                    ByVal strMonitorModifiedField As String, _
                    ByVal strPreliminaryQuery As String, _
                    ByVal strBaseQuery As String, _
                    ByVal strAlertActiveMessage As String, _
                    ByVal strMonitorExecutionContext As String, _
                    ByVal bolMonitorTimeBased As Boolean, _
                    ByVal intMonitorTimeBasedDefaultInterval As Integer, _
                    ByVal bolActive As Boolean, _
                    ByVal bolExecuteAction As Boolean, _
                    ByVal strActionQuery As String, _
                    ByVal bolUseForDefault As Boolean, _
                    ByVal enuDefaultSeverity As Alert.AlertSeverityEnum, _
                    ByVal bolAutoDismissAlert As Boolean)

        m_objServer = objServer
        m_objAlertCategory = objAlertCategory
        m_intAlertId = intAlertId
        m_strAlertName = strAlertName
        m_strAlertLineText = strAlertLineText
        m_enuMonitorType = enuMonitorType
        m_strMonitorModifiedField = strMonitorModifiedField
        m_strPreliminaryQuery = strPreliminaryQuery
        m_strBaseQuery = strBaseQuery
        m_strAlertActiveMessage = strAlertActiveMessage
        m_strMonitorExecutionContext = strMonitorExecutionContext
        m_bolMonitorTimeBased = bolMonitorTimeBased
        m_intMonitorTimeBasedDefaultInterval = intMonitorTimeBasedDefaultInterval
        m_bolActive = bolActive
        m_bolExecuteAction = bolExecuteAction
        m_strActionQuery = strActionQuery
        m_bolUseForDefault = bolUseForDefault
        m_enuDefaultSeverity = enuDefaultSeverity
        m_bolAutoDismissAlert = bolAutoDismissAlert

    End Sub

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Private ReadOnly Property AlertCategory() As CustomAlertDefinitionCategory
        Get
            Return m_objAlertCategory
        End Get
    End Property

    ''' <summary>
    ''' The table is picked per call from the server kind. A SQLManage server uses EZMPR_ALERT_DEF
    ''' and any other server uses EZMPS_ALERT_DEF.
    ''' </summary>
    Private ReadOnly Property AlertDefinitionTableName() As String
        Get
            If Server.SQLManage.IsSQLManageServer Then
                Return "EZMPR_ALERT_DEF"
            Else
                Return "EZMPS_ALERT_DEF"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Follows the same server-kind switch as AlertDefinitionTableName, so definitions and
    ''' parameters are always read from the same family of tables.
    ''' </summary>
    Private ReadOnly Property AlertParamTableName() As String
        Get
            If Server.SQLManage.IsSQLManageServer Then
                Return "EZMPR_ALERT_PARAM_DEF"
            Else
                Return "EZMPS_ALERT_PARAM_DEF"
            End If
        End Get
    End Property

    Private ReadOnly Property Id() As Integer
        Get
            Return m_intAlertId
        End Get
    End Property

    Public Property Name() As String
        Get
            Return m_strAlertName
        End Get
        Set(ByVal Value As String)
            m_strAlertName = Value
        End Set
    End Property

    Public ReadOnly Property Category() As String
        Get
            Return AlertCategory.Name
        End Get
    End Property

    Public ReadOnly Property AppliesTo() As AlertAppliesToEnum
        Get
            Return AlertCategory.AppliesTo
        End Get
    End Property

    Public Property LineText() As String
        Get
            Return m_strAlertLineText
        End Get
        Set(ByVal Value As String)
            m_strAlertLineText = Value
        End Set
    End Property

    Public ReadOnly Property Description() As String
        Get
            Dim objParam As CustomAlertParameter
            Dim strNewDescription As String

            Try

                strNewDescription = ""
                strNewDescription = LineText
                For Each objParam In Params.Values
                    If Trim(objParam.TextBefore) <> "" Then
                        strNewDescription = strNewDescription & " " & Trim(objParam.TextBefore)
                    End If
                    strNewDescription = strNewDescription & " @PARAM" & objParam.ParamId.ToString
                    If Trim(objParam.TextAfter) <> "" Then
                        strNewDescription = strNewDescription & " " & Trim(objParam.TextAfter)
                    End If
                Next

                Return strNewDescription

            Catch ex As Exception
                ' Any failure, for example while building the parameter collection, falls back to
                ' the bare line text.
                Return LineText
            End Try

        End Get
    End Property

    Public Property [MonitorType]() As AlertMonitorTypeEnum
        Get
            Return m_enuMonitorType
        End Get
        Set(ByVal Value As AlertMonitorTypeEnum)
            m_enuMonitorType = Value
        End Set
    End Property

    Public Property MonitorModifiedField() As String
        Get
            Return m_strMonitorModifiedField
        End Get
        Set(ByVal Value As String)
            m_strMonitorModifiedField = Value
        End Set
    End Property

    Public Property BaseQuery() As String
        Get
            Return m_strBaseQuery
        End Get
        Set(ByVal Value As String)
            m_strBaseQuery = Value
        End Set
    End Property

    Public Property PreliminaryQuery() As String
        Get
            Return m_strPreliminaryQuery
        End Get
        Set(ByVal Value As String)
            m_strPreliminaryQuery = Value
        End Set
    End Property

    Public Property ActiveMessage() As String
        Get
            Return m_strAlertActiveMessage
        End Get
        Set(ByVal Value As String)
            m_strAlertActiveMessage = Value
        End Set
    End Property

    Public Property ExecutionContext() As String
        Get
            Return m_strMonitorExecutionContext
        End Get
        Set(ByVal Value As String)
            m_strMonitorExecutionContext = Value
        End Set
    End Property

    Public Property MonitorTimeBased() As Boolean
        Get
            Return m_bolMonitorTimeBased
        End Get
        Set(ByVal Value As Boolean)
            m_bolMonitorTimeBased = Value
        End Set
    End Property

    Public Property MonitorTimeBasedDefaultInterval() As Integer
        Get
            Return m_intMonitorTimeBasedDefaultInterval
        End Get
        Set(ByVal Value As Integer)
            m_intMonitorTimeBasedDefaultInterval = Value
        End Set
    End Property

    Public Property Active() As Boolean
        Get
            Return m_bolActive
        End Get
        Set(ByVal Value As Boolean)
            m_bolActive = Value
        End Set
    End Property

    Public Property UseForDefault() As Boolean
        Get
            Return m_bolUseForDefault
        End Get
        Set(ByVal Value As Boolean)
            m_bolUseForDefault = Value
        End Set
    End Property

    Public Property DefaultSeverity() As Alert.AlertSeverityEnum
        Get
            Return m_enuDefaultSeverity
        End Get
        Set(ByVal Value As Alert.AlertSeverityEnum)
            m_enuDefaultSeverity = Value
        End Set
    End Property

    Public Property AutoDismissAlert() As Boolean
        Get
            Return m_bolAutoDismissAlert
        End Get
        Set(ByVal Value As Boolean)
            m_bolAutoDismissAlert = Value
        End Set
    End Property

    Public Property ExecuteAction() As Boolean
        Get
            Return m_bolExecuteAction
        End Get
        Set(ByVal Value As Boolean)
            m_bolExecuteAction = Value
        End Set
    End Property

    Public Property ActionQuery() As String
        Get
            Return m_strActionQuery
        End Get
        Set(ByVal Value As String)
            m_strActionQuery = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily built on first access with this definition as parent, so Description and DeleteSecure
    ''' share the same instance.
    ''' </summary>
    Public ReadOnly Property Params() As CustomAlertParameterCollection
        Get
            If m_colAlertParameters Is Nothing Then
                m_colAlertParameters = New CustomAlertParameterCollection(Server, Me)
            End If

            Return m_colAlertParameters
        End Get
    End Property

    Public Sub Delete()

        DeleteSecure()

    End Sub

    ''' <summary>
    ''' Works in this order: parameters, then the configuration rows for the server kind, then the
    ''' definition row, then the in-memory entries. Only the configuration step is wrapped in Try.
    ''' If the parameter or definition delete throws, the alert stays in its category's collection.
    ''' </summary>
    Public Sub DeleteSecure()

        ' Delete Params
        Params.Delete()


        ' NON SQLManage servers have stored procedures for deployment
        If Server.SQLManage.IsSQLManageServer = False Then
            ' Delete The alert from sqlmanage..et_alerts_cfg, if present
            Try

                ' The configuration row is matched on applies_to plus the trimmed alert and
                ' category names. The following statement sets still-open alerts (status 1) to 2
                ' and stamps their end date.
                Server.Query.ExecuteNonQuery("DELETE sqlmanage..ET_ALERTS_CFG WHERE [applies_to] = " & CInt(AppliesTo) & " AND [alert_name] = N'" & Trim(Name).Replace("'", "''") & "' AND [alert_category] = N'" & Trim(AlertCategory.Name).Replace("'", "''") & "'", 60, "", Nothing)

                ' Update the alerts in sqlmanage that are still open (current_status 1) only
                Server.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_ALERTS SET [current_status] = 2, [end_date] = GETDATE() WHERE [alert_name] = N'" & Trim(Name).Replace("'", "''") & "' AND [applies_to] = " & AppliesTo & " AND [category] = N'" & Trim(AlertCategory.Name).Replace("'", "''") & "' AND [current_status] = 1", 60, "", Nothing)

            Catch ex As Exception
                ' alert configuration table do not exist
                ' can't remove anyway
            End Try

        Else

            ' On SQLManage servers the alert lives in rule tables and in the cached
            ' AlertCfgManager rules, so both are updated.
            Try

                Server.Query.ExecuteNonQuery("DELETE sqlmanage..ET_ALERTS_RULES WHERE [applies_to] = " & CInt(AppliesTo) & _
                        " AND [alert_name] = N'" & Trim(Name).Replace("'", "''") & _
                        "' AND [alert_category] = N'" & Trim(AlertCategory.Name).Replace("'", "''") & _
                        "'", 60, "", Nothing)

                ' Drops attachments whose rule no longer has any row, so a rule emptied by the
                ' previous delete loses its attachments as well.
                Server.Query.ExecuteNonQuery("DELETE sqlmanage..ET_ALERTS_RULES_ATTACH WHERE [rule_name] NOT IN (SELECT DISTINCT [rule_name] FROM sqlmanage..ET_ALERTS_RULES)", 60, "", Nothing)

                ' Errors while updating the cached rules are ignored here, after both SQL deletes
                ' have already run.
                Try

                    ' Mirrors the SQL delete in the cache: for every rule in this scope, removes
                    ' the alert from its category there.
                    For Each objItem As AlertCfgRule In Server.SQLManage.AlertCfgManager.AlertRules(AppliesTo).Values
                        If objItem.Categories.ContainsKey(AlertCategory.Name) = True Then
                            If objItem.Categories(AlertCategory.Name).Alerts.ContainsKey(Name) = True Then
                                objItem.Categories(AlertCategory.Name).Alerts.Remove(Name)
                            End If

                            ' Example: if this alert was the category's only entry in a rule, the
                            ' count becomes 0 and the category is removed from that rule.
                            If objItem.Categories(AlertCategory.Name).Alerts.Count = 0 Then
                                objItem.Categories.Remove(AlertCategory.Name)
                            End If
                        End If
                    Next

                Catch ex As Exception

                End Try

            Catch ex As Exception
                ' alert configuration table do not exist
                ' can't remove anyway
            End Try

        End If


        ' Delete alert definition
        Server.Query.ExecuteNonQuery("DELETE sqlmanage..[" & AlertDefinitionTableName & "] WHERE [id] = " & Id, 60, "", Nothing)


        ' Remove from this collection
        If AlertCategory.Alerts.ContainsKey(Name) Then
            ' The key is the current Name, which Save keeps in step on rename, so this finds the
            ' entry the category holds for this definition.
            AlertCategory.Alerts.Remove(Name)
        End If


        ' Remove category from alert category collection, if no more alerts in the category
        Try
            ' Remove checks the count again on its own; any error from it is ignored so the delete
            ' still completes.
            If AlertCategory.Alerts.Count = 0 Then
                AlertCategory.Remove()
            End If
        Catch ex As Exception

        End Try


    End Sub

    Public Sub Save()

        Save(Name, LineText, [MonitorType], MonitorModifiedField, PreliminaryQuery, BaseQuery, ActiveMessage, ExecutionContext, MonitorTimeBased, MonitorTimeBasedDefaultInterval, Active, ExecuteAction, ActionQuery, UseForDefault, DefaultSeverity, AutoDismissAlert)

    End Sub

    ''' <summary>
    ''' Writes only when at least one argument differs from the current value. All the SQL runs
    ''' before any field is assigned, so a failed query leaves this object and its category
    ''' unchanged.
    ''' </summary>
    Public Sub Save(ByVal strAlertName As String, _
                    ByVal strAlertLineText As String, _
                    ByVal enuMonitorType As AlertMonitorTypeEnum, _
                    ByVal strMonitorModifiedField As String, _
                    ByVal strPreliminaryQuery As String, _
                    ByVal strBaseQuery As String, _
                    ByVal strAlertActiveMessage As String, _
                    ByVal strMonitorExecutionContext As String, _
                    ByVal bolMonitorTimeBased As Boolean, _
                    ByVal intMonitorTimeBasedDefaultInterval As Integer, _
                    ByVal bolActive As Boolean, _
                    ByVal bolExecuteAction As Boolean, _
                    ByVal strActionQuery As String, _
                    ByVal bolUseForDefault As Boolean, _
                    ByVal enuDefaultSeverity As Alert.AlertSeverityEnum, _
                    ByVal bolAutoDismissAlert As Boolean)

        Dim strSQL As String

        ' Or evaluates every comparison rather than stopping at the first difference. A single
        ' differing value, such as bolActive alone, is enough to trigger the write.
        If strAlertName <> Name Or _
            strAlertLineText <> LineText Or _
            enuMonitorType <> [MonitorType] Or _
            strMonitorModifiedField <> MonitorModifiedField Or _
            strPreliminaryQuery <> PreliminaryQuery Or _
            strBaseQuery <> BaseQuery Or _
            strAlertActiveMessage <> ActiveMessage Or _
            strMonitorExecutionContext <> ExecutionContext Or _
            bolMonitorTimeBased <> MonitorTimeBased Or _
            intMonitorTimeBasedDefaultInterval <> MonitorTimeBasedDefaultInterval Or _
            bolActive <> Active Or _
            bolExecuteAction <> ExecuteAction Or _
            strActionQuery <> ActionQuery Or _
            bolUseForDefault <> UseForDefault Or _
            enuDefaultSeverity <> DefaultSeverity Or _
            bolAutoDismissAlert <> AutoDismissAlert Then

            ' A rename is checked in its category before any SQL runs and re-keyed after the updates
            ' succeed. If the new name is already taken, the exception is thrown before anything is
            ' written. The check runs only when the old name is present as a key.
            If strAlertName <> Name Then
                ' Remove from this collection
                If AlertCategory.Alerts.ContainsKey(Name) Then
                    If AlertCategory.Alerts.ContainsKey(strAlertName) Then
                        ' Should never occure (Unique index was created in the definition table)
                        Throw New Exception("Unable to change alert name to '" & strAlertName & "' because another alert by that name already exist in the category")
                    End If
                End If
            End If

            strSQL = ""
            ' Every column is rewritten, not just the changed ones. Strings are trimmed and their
            ' quotes doubled, booleans go through BooleanToBit and enums are written as integers.
            ' The stored text is trimmed, but the fields assigned below keep the untrimmed
            ' arguments.
            strSQL = "UPDATE sqlmanage.." & AlertDefinitionTableName & " SET " & _
                    "alert_name = N'" & Trim(strAlertName).Replace("'", "''") & "', " & _
                    "alert_line_text = N'" & Trim(strAlertLineText).Replace("'", "''") & "', " & _
                    "monitor_type = " & CInt(enuMonitorType) & ", " & _
                    "monitor_modified_field = N'" & Trim(strMonitorModifiedField).Replace("'", "''") & "', " & _
                    "preliminary_query = N'" & Trim(strPreliminaryQuery).Replace("'", "''") & "', " & _
                    "base_query = N'" & Trim(strBaseQuery).Replace("'", "''") & "', " & _
                    "alert_active_text = N'" & Trim(strAlertActiveMessage).Replace("'", "''") & "', " & _
                    "monitor_execution_context = N'" & Trim(strMonitorExecutionContext).Replace("'", "''") & "', " & _
                    "monitor_time_based = " & BooleanToBit(bolMonitorTimeBased) & ", " & _
                    "monitor_time_based_default_interval = " & intMonitorTimeBasedDefaultInterval & ", " & _
                    "active = " & BooleanToBit(bolActive) & ", " & _
                    "execute_action = " & BooleanToBit(bolExecuteAction) & ", " & _
                    "action_query = N'" & Trim(strActionQuery).Replace("'", "''") & "', " & _
                    "use_for_defaults = " & BooleanToBit(bolUseForDefault) & ", " & _
                    "default_severity = " & CInt(enuDefaultSeverity) & ", " & _
                    "auto_dismiss_alert = " & BooleanToBit(bolAutoDismissAlert) & " " & _
                    "WHERE [id] = " & Id
            ' This runs before the parameter rename and before any field changes. If it throws,
            ' the parameter rows and the in-memory state are left untouched.
            Server.Query.ExecuteNonQuery(strSQL, 60, "", Nothing)

            ' Parameter rows are found by the old name, so this must run while Name still returns
            ' it. After the field assignment further down, the WHERE clause would match nothing.
            If strAlertName <> Name Then
                strSQL = "UPDATE sqlmanage.." & AlertParamTableName & " SET " & _
                        "[alert_name] = N'" & Trim(strAlertName).Replace("'", "''") & "' " & _
                        "WHERE [applies_to] = " & CInt(AppliesTo) & " " & _
                        "AND [alert_category] = N'" & Trim(AlertCategory.Name).Replace("'", "''") & "' " & _
                        "AND [alert_name] = N'" & Trim(Name).Replace("'", "''") & "'"
                Server.Query.ExecuteNonQuery(strSQL, 60, "", Nothing)
            End If

            ' Re-keys the category entry only after both updates succeed. If the old name was not
            ' a key, the dictionary is left alone.
            If strAlertName <> Name Then
                ' Remove from this collection
                If AlertCategory.Alerts.ContainsKey(Name) Then
                    AlertCategory.Alerts.Remove(Name)
                    AlertCategory.Alerts.AddToDictionary(strAlertName, Me)
                End If
            End If

            ' Fields are assigned last, which keeps Name equal to the old value for all the
            ' renaming steps above.
            m_strAlertName = strAlertName
            m_strAlertLineText = strAlertLineText
            m_enuMonitorType = enuMonitorType
            m_strMonitorModifiedField = strMonitorModifiedField
            m_strPreliminaryQuery = strPreliminaryQuery
            m_strBaseQuery = strBaseQuery
            m_strAlertActiveMessage = strAlertActiveMessage
            m_strMonitorExecutionContext = strMonitorExecutionContext
            m_bolMonitorTimeBased = bolMonitorTimeBased
            m_intMonitorTimeBasedDefaultInterval = intMonitorTimeBasedDefaultInterval
            m_bolActive = bolActive
            m_bolExecuteAction = bolExecuteAction
            m_strActionQuery = strActionQuery
            m_bolUseForDefault = bolUseForDefault
            m_enuDefaultSeverity = enuDefaultSeverity
            m_bolAutoDismissAlert = bolAutoDismissAlert

        End If

    End Sub

    Public Enum AlertMonitorTypeEnum
        ADDED = 0
        REMOVED = 1
        MODIFIED = 2
    End Enum

    Public Enum AlertAppliesToEnum
        SERVER = 0
        DATABASE = 1
    End Enum

End Class

''' <summary>
''' Categories for one scope, kept sorted by name. Every category created through Add receives the
''' same server and scope.
''' </summary>
Public Class CustomAlertDefinitionCategoryCollection
    Inherits SortedDictionary(Of String, CustomAlertDefinitionCategory)

    Private m_objServer As SQLServer
    Private m_enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum

    Public Sub New(ByRef objServer As SQLServer, ByVal enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum)
        m_objServer = objServer
        m_enuAppliesTo = enuAppliesTo
    End Sub

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Public ReadOnly Property AppliesTo() As CustomAlertDefinition.AlertAppliesToEnum
        Get
            Return m_enuAppliesTo
        End Get
    End Property

    ''' <summary>
    ''' A name already present is ignored rather than throwing. The new category gets this
    ''' collection as its parent so it can remove itself later.
    ''' </summary>
    Public Sub Add(ByVal strCategoryName As String)


        If ContainsKey(strCategoryName) = False Then
            MyBase.Add(strCategoryName, New CustomAlertDefinitionCategory(Server, Me, strCategoryName, AppliesTo))
        End If

    End Sub

End Class

''' <summary>
''' A named group of alert definitions within one scope. It knows its parent collection so it can
''' leave it when it becomes empty.
''' </summary>
Public Class CustomAlertDefinitionCategory

    Private m_objServer As SQLServer
    Private m_colCategoryCollectionParent As CustomAlertDefinitionCategoryCollection
    Private m_strAlertCategory As String
    Private m_enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum

    Private m_colCustomAlerts As CustomAlertDefinitionCollection


    Public Sub New(ByRef objServer As SQLServer, ByRef colCategoryCollectionParent As CustomAlertDefinitionCategoryCollection, ByVal strAlertCategory As String, ByVal enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum)

        m_objServer = objServer
        m_colCategoryCollectionParent = colCategoryCollectionParent
        m_strAlertCategory = strAlertCategory
        m_enuAppliesTo = enuAppliesTo

    End Sub

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Private ReadOnly Property CategoryCollectionParent() As CustomAlertDefinitionCategoryCollection
        Get
            Return m_colCategoryCollectionParent
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_strAlertCategory
        End Get
    End Property

    Public ReadOnly Property AppliesTo() As CustomAlertDefinition.AlertAppliesToEnum
        Get
            Return m_enuAppliesTo
        End Get
    End Property

    ''' <summary>
    ''' Created on first read, so reading Count or Values here never returns Nothing.
    ''' </summary>
    Public ReadOnly Property Alerts() As CustomAlertDefinitionCollection
        Get
            If m_colCustomAlerts Is Nothing Then
                m_colCustomAlerts = New CustomAlertDefinitionCollection(Server, Me)
            End If

            Return m_colCustomAlerts
        End Get
    End Property

    ''' <summary>
    ''' Does nothing while any alert remains. When empty, it removes its own name from the parent
    ''' collection, and a name already gone is skipped.
    ''' </summary>
    Public Sub Remove()

        If Alerts.Count = 0 Then
            If CategoryCollectionParent.ContainsKey(Name) Then
                CategoryCollectionParent.Remove(Name)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True at the first active definition. An empty category returns False, and reading
    ''' Alerts here creates the collection if it did not exist yet.
    ''' </summary>
    Public ReadOnly Property HasAlertsEnabled() As Boolean
        Get
            For Each objAlert As CustomAlertDefinition In Alerts.Values
                If objAlert.Active = True Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property

End Class
