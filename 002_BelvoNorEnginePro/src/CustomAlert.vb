' Keeps in-memory collections of custom alert definitions and their parameters in step with rows
' in the sqlmanage database, on the server held by each object. The physical table names depend on
' whether that server reports itself as the SQLManage server. Definitions are keyed by alert name.
' Parameters are keyed by parameter number and also carry the identity of their database row. Each
' write runs its SQL statement first and changes the in-memory objects only after the statement
' returns, so a failed statement leaves memory as it was. A parameter's default value can come
' from a stored query run on another connected server, with fallback to fixed per-control-type
' defaults.
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Base.SQLManageModule

''' <summary>
''' Sorted dictionary of alert definitions keyed by alert name, using the default string comparer.
''' Every definition added here shares this collection's server and category, and the category
''' supplies the category name and applies_to value written with each new row.
''' </summary>
Public Class CustomAlertDefinitionCollection
    Inherits SortedDictionary(Of String, CustomAlertDefinition)
#Region "Private Members"
    Private m_objServer As SQLServer
    Private m_objAlertCategory As CustomAlertDefinitionCategory
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Both arguments are passed ByRef, but they are only stored; the caller's variables are never
    ''' reassigned.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, ByRef objAlertCategory As CustomAlertDefinitionCategory)

        m_objServer = objServer
        m_objAlertCategory = objAlertCategory

    End Sub
#End Region

#Region "Properties"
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
    ''' The same server flag picks the definition and parameter tables, and the parameter classes
    ''' below repeat the parameter-table rule, so any change to the naming must be made in every
    ''' copy.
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
    Private ReadOnly Property AlertParamTableName() As String
        Get
            If Server.SQLManage.IsSQLManageServer Then
                Return "EZMPR_ALERT_PARAM_DEF"
            Else
                Return "EZMPS_ALERT_PARAM_DEF"
            End If
        End Get
    End Property


#End Region

#Region "Methods"

    ''' <summary>
    ''' Creates a definition by inserting its row and then adding it in memory under the new row
    ''' identity.
    ''' </summary>
    Public Overloads Sub Add(ByVal strAlertName As String, ByVal strAlertLineText As String, ByVal enuMonitorType As CustomAlertDefinition.AlertMonitorTypeEnum, ByVal strMonitorModifiedField As String, ByVal strPreliminaryQuery As String, ByVal strBaseQuery As String, ByVal strAlertActiveMessage As String, ByVal strMonitorExecutionContext As String, ByVal bolMonitorTimeBased As Boolean, ByVal intMonitorTimeBasedDefaultInterval As Int32, ByVal bolActive As Boolean, ByVal bolExecuteAction As Boolean, ByVal strActionQuery As String, ByVal bolUseForDefault As Boolean, ByVal enuDefaultSeverity As Alert.AlertSeverityEnum, ByVal bolAutoDismissAlert As Boolean)

        ' The duplicate check runs before the INSERT, so no row is written for a name this
        ' collection already holds.
        If Me.ContainsKey(strAlertName) Then
            Throw New Exception("The alert '" & strAlertName & "' already exists and cannot be added")
        End If

        Dim strQuery As String = ""
        Dim intAlertId As Integer = 0

        ' Each text value is trimmed and its single quotes doubled before going into an N'...'
        ' literal, so O'Neil becomes N'O''Neil'. Enums are written as integers. The batch ends
        ' with SELECT @@IDENTITY, which returns the identity generated in this session for the row
        ' just inserted.
        strQuery = "INSERT INTO sqlmanage.." & Me.AlertDefinitionTableName & " " & _
                "(alert_name, alert_category, applies_to, alert_line_text, monitor_type, monitor_modified_field, preliminary_query, base_query, alert_active_text, monitor_execution_context, monitor_time_based, monitor_time_based_default_interval, active, execute_action, action_query, use_for_defaults, default_severity, auto_dismiss_alert) " & _
                "VALUES " & _
                "(N'" & Trim(strAlertName).Replace("'", "''") & "', N'" & Trim(Me.AlertCategory.Name).Replace("'", "''") & "', " & CType(Me.AlertCategory.AppliesTo, Integer) & ", N'" & Trim(strAlertLineText).Replace("'", "''") & "', " & CType(enuMonitorType, Integer) & ", N'" & Trim(strMonitorModifiedField).Replace("'", "''") & "', " & _
                "N'" & Trim(strPreliminaryQuery).Replace("'", "''") & "', N'" & Trim(strBaseQuery).Replace("'", "''") & "', N'" & Trim(strAlertActiveMessage).Replace("'", "''") & "', N'" & Trim(strMonitorExecutionContext).Replace("'", "''") & "', " & BooleanToBit(bolMonitorTimeBased) & ", " & intMonitorTimeBasedDefaultInterval & ", " & BooleanToBit(bolActive) & ", " & BooleanToBit(bolExecuteAction) & ", N'" & Trim(strActionQuery).Replace("'", "''") & "', " & BooleanToBit(bolUseForDefault) & ", " & CType(enuDefaultSeverity, Integer) & ", " & BooleanToBit(bolAutoDismissAlert) & "); SELECT @@IDENTITY"

        ' The scalar result is converted with CInt. If the INSERT or this conversion throws,
        ' nothing is added to the dictionary.
        intAlertId = CInt(Me.Server.Query.ExecuteScalar(strQuery, 60, True, "", True, Nothing))

        Add(intAlertId, strAlertName, strAlertLineText, enuMonitorType, strMonitorModifiedField, strPreliminaryQuery, strBaseQuery, strAlertActiveMessage, strMonitorExecutionContext, bolMonitorTimeBased, intMonitorTimeBasedDefaultInterval, bolActive, bolExecuteAction, strActionQuery, bolUseForDefault, enuDefaultSeverity, bolAutoDismissAlert)

    End Sub

    ''' <summary>
    ''' Adds a definition whose row identity is already known, without touching the database.
    ''' </summary>
    Public Overloads Sub Add(ByVal intAlertId As Int32, ByVal strAlertName As String, ByVal strAlertLineText As String, ByVal enuMonitorType As CustomAlertDefinition.AlertMonitorTypeEnum, ByVal strMonitorModifiedField As String, ByVal strPreliminaryQuery As String, ByVal strBaseQuery As String, ByVal strAlertActiveMessage As String, ByVal strMonitorExecutionContext As String, ByVal bolMonitorTimeBased As Boolean, ByVal intMonitorTimeBaesdDefaultInterval As Int32, ByVal bolActive As Boolean, ByVal bolExecuteAction As Boolean, ByVal strActionQuery As String, ByVal bolUseForDefault As Boolean, ByVal enuDefaultSeverity As Alert.AlertSeverityEnum, ByVal bolAutoDismissAlert As Boolean)

        If Me.ContainsKey(strAlertName) Then
            Throw New Exception("The alert '" & strAlertName & "' already exists and cannot be added")
        End If

        ' This two-argument call matches neither Add overload of this class, so it resolves to the
        ' inherited dictionary Add.
        Me.Add(strAlertName, New CustomAlertDefinition(Me.Server, Me.AlertCategory, intAlertId, strAlertName, strAlertLineText, enuMonitorType, strMonitorModifiedField, strPreliminaryQuery, strBaseQuery, strAlertActiveMessage, strMonitorExecutionContext, bolMonitorTimeBased, intMonitorTimeBaesdDefaultInterval, bolActive, bolExecuteAction, strActionQuery, bolUseForDefault, enuDefaultSeverity, bolAutoDismissAlert))

    End Sub

    ''' <summary>
    ''' Adds a ready-made definition with no duplicate check of its own and no database work. The
    ''' inherited Add throws an ArgumentException if the name is already a key.
    ''' </summary>
    Public Sub AddToDictionary(ByVal strAlertName As String, ByRef objCustomAlert As CustomAlertDefinition)
        Me.Add(strAlertName, objCustomAlert)
    End Sub

#End Region

End Class

''' <summary>
''' One parameter of a custom alert, backed by a single row in the parameter table. The control type
''' decides which of the default-value fields are read when a default is resolved.
''' </summary>
Public Class CustomAlertParameter
#Region "Private Members"
    Private m_objServer As SQLServer
    Private m_objAlertDefinition As CustomAlertDefinition
    ''' <summary>
    ''' Identity of the database row. UPDATE and single-row DELETE statements locate the row by this
    ''' value.
    ''' </summary>
    Private m_intId As Int32
    ''' <summary>
    ''' Parameter number within the alert. It is the key under which the parameter sits in its
    ''' collection.
    ''' </summary>
    Private m_intParamId As Int32
    Private m_enuControlType As AlertParamControlTypeEnum
    Private m_intControlWidth As Int32
    Private m_enuListSource As AlertParamListSourceEnum
    Private m_strListData As String
    Private m_strListDefaultValue As String
    Private m_intNumericMin As Int32
    Private m_intNumericMax As Int32
    Private m_intNumericDefaultValue As Int32
    Private m_strTextDefaultValue As String
    Private m_strTextBefore As String
    Private m_strTextAfter As String
    ''' <summary>
    ''' Query text that GetDefaultValue runs against a chosen server. An empty string means no query
    ''' is tried.
    ''' </summary>
    Private m_strDefaultValueSelected As String
#End Region

#Region "Enums"

    ''' <summary>
    ''' LISTBOX reads the list fields, NUMERIC reads NumericDefaultValue, and TEXTUAL reads
    ''' TextDefaultValue.
    ''' </summary>
    Public Enum AlertParamControlTypeEnum As Integer
        LISTBOX = 0
        NUMERIC = 1
        TEXTUAL = 2
    End Enum

    ''' <summary>
    ''' With MANUAL, ListData holds semicolon-separated values. With SELECT, ListData holds query
    ''' text whose first column supplies the values.
    ''' </summary>
    Public Enum AlertParamListSourceEnum As Integer
        MANUAL = 0
        [SELECT] = 1
    End Enum

#End Region

#Region "Constructors"
    Public Sub New(ByRef objServer As SQLServer, ByRef objAlertDefinition As CustomAlertDefinition, ByVal intId As Int32, ByVal intParamId As Int32, ByVal enuControlType As AlertParamControlTypeEnum, ByVal intControlWidth As Int32, ByVal enuListSource As AlertParamListSourceEnum, ByVal strListData As String, ByVal strListDefaultValue As String, ByVal intNumericMin As Int32, ByVal intNumericMax As Int32, ByVal intNumericDefaultValue As Int32, ByVal strTextDefaultValue As String, ByVal strTextBefore As String, ByVal strTextAfter As String, ByVal strDefaultValueSelected As String)

        m_objServer = objServer
        m_objAlertDefinition = objAlertDefinition
        m_intId = intId
        m_intParamId = intParamId
        m_enuControlType = enuControlType
        m_intControlWidth = intControlWidth
        m_enuListSource = enuListSource
        m_strListData = strListData
        m_strListDefaultValue = strListDefaultValue
        m_intNumericMin = intNumericMin
        m_intNumericMax = intNumericMax
        m_intNumericDefaultValue = intNumericDefaultValue
        m_strTextDefaultValue = strTextDefaultValue
        m_strTextBefore = strTextBefore
        m_strTextAfter = strTextAfter
        m_strDefaultValueSelected = strDefaultValueSelected

    End Sub
#End Region

#Region "Properties"
    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property
    Private ReadOnly Property AlertDefinition() As CustomAlertDefinition
        Get
            Return m_objAlertDefinition
        End Get
    End Property
    Private ReadOnly Property AlertParamTableName() As String
        Get
            If Server.SQLManage.IsSQLManageServer Then
                Return "EZMPR_ALERT_PARAM_DEF"
            Else
                Return "EZMPS_ALERT_PARAM_DEF"
            End If
        End Get
    End Property
    Public ReadOnly Property Id() As Int32
        Get
            Return m_intId
        End Get
    End Property
    Public ReadOnly Property ParamId() As Int32
        Get
            Return m_intParamId
        End Get
    End Property
    Public Property ControlType() As AlertParamControlTypeEnum
        Get
            Return m_enuControlType
        End Get
        Set(ByVal value As AlertParamControlTypeEnum)
            m_enuControlType = value
        End Set
    End Property
    ''' <summary>
    ''' Same as the two-argument overload with no database context, but typed as Object.
    ''' </summary>
    Public Function GetDefaultValue(ByVal strServerContext As String) As Object

        Return GetDefaultValue(strServerContext, "")

    End Function
    ''' <summary>
    ''' Tries the stored query first and falls back to the control-type default whenever the query
    ''' is empty, cannot run, fails, or returns an empty string.
    ''' </summary>
    Public Function GetDefaultValue(ByVal strServerContext As String, ByVal strDatabaseContext As String) As String

        Try
            If Me.DefaultValueSelected <> "" Then
                Try
                    Dim strDefaultRetrieved As String = ""

                    ' The query runs only when a server name is given, that name is in the server
                    ' collection, and that server is connected. Otherwise nothing runs and the
                    ' fallback applies.
                    If strServerContext <> "" AndAlso Server.ServerCollection.Servers.ContainsKey(strServerContext) AndAlso Server.ServerCollection.Servers(strServerContext).IsConnected Then
                        If strDatabaseContext <> "" Then
                            ' A database name not found on that server also skips the query, and
                            ' the fallback is used rather than running without a context.
                            If Server.ServerCollection.Servers(strServerContext).Databases().ContainsKey(strDatabaseContext) Then
                                ' Here the database name is placed into the text as a literal, so
                                ' "Sales" turns @DATABASE_NAME into N'Sales', and the query runs
                                ' with an empty database context.
                                If Me.DefaultValueSelected.Contains("@DATABASE_NAME") Then
                                    strDefaultRetrieved = IgnoreNullString(Server.ServerCollection(strServerContext).Query.ExecuteScalar(Me.DefaultValueSelected.Replace("@DATABASE_NAME", "N'" & strDatabaseContext.Replace("'", "''") & "'"), 60, True, "", True, Nothing), "")
                                Else
                                    ' With no placeholder, the database name is passed as the
                                    ' execution context instead.
                                    strDefaultRetrieved = IgnoreNullString(Server.ServerCollection(strServerContext).Query.ExecuteScalar(Me.DefaultValueSelected, 60, True, strDatabaseContext, True, Nothing), "")
                                End If
                            End If
                        Else
                            strDefaultRetrieved = IgnoreNullString(Server.ServerCollection(strServerContext).Query.ExecuteScalar(Me.DefaultValueSelected, 60, True, "", True, Nothing), "")
                        End If
                    End If

                    ' An empty result counts as no result, so a query returning NULL or '' still
                    ' falls through to the fixed default.
                    If strDefaultRetrieved <> "" Then
                        Return strDefaultRetrieved
                    End If

                Catch ex As Exception
                End Try
            End If
            ' Errors from the query are swallowed above, so control reaches this fallback in every
            ' case that did not return.
            Return Me.GetDefaultValue()
        Catch ex As Exception
            Return Me.GetDefaultValue()
        End Try

    End Function
    ''' <summary>
    ''' Default that needs no server context: LISTBOX uses ListDefaultValue when it is set, and
    ''' otherwise the first list value.
    ''' </summary>
    Public Function GetDefaultValue() As String

        Select Case ControlType
            Case AlertParamControlTypeEnum.LISTBOX
                If ListDefaultValue = "" Then
                    Select Case ListSource
                        Case AlertParamListSourceEnum.MANUAL
                            ' Split always yields at least one element, so the first one is
                            ' returned: "10;20;30" gives "10", and an empty ListData gives "".
                            For Each strValue As String In ListData.Split(";"c)
                                Return strValue
                            Next
                            Return ""
                        Case AlertParamListSourceEnum.SELECT
                            Try
                                ' Returns the first column of the first row. A query with no rows,
                                ' or one that throws, gives an empty string.
                                For Each objRow As DataRow In Server.Query.ExecuteDataSelect(ListData, 60, "", True, Nothing).Rows
                                    Return IgnoreNullString(objRow(0), "")
                                Next
                                Return ""
                            Catch ex As Exception
                                Return ""
                            End Try
                        Case Else
                            Return ""
                    End Select
                Else
                    Return ListDefaultValue
                End If
            Case AlertParamControlTypeEnum.NUMERIC
                Return NumericDefaultValue.ToString
            Case AlertParamControlTypeEnum.TEXTUAL
                Return TextDefaultValue
            Case Else
                Return ""
        End Select

    End Function
    Public Property ControlWidth() As Int32
        Get
            Return m_intControlWidth
        End Get
        Set(ByVal value As Int32)
            m_intControlWidth = value
        End Set
    End Property
    Public Property ListSource() As AlertParamListSourceEnum
        Get
            Return m_enuListSource
        End Get
        Set(ByVal value As AlertParamListSourceEnum)
            m_enuListSource = value
        End Set
    End Property
    Public Property ListData() As String
        Get
            Return m_strListData
        End Get
        Set(ByVal value As String)
            m_strListData = value
        End Set
    End Property
    ''' <summary>
    ''' Runs the ListData query on this parameter's own server and joins the first column with
    ''' semicolons, so rows "a" and "b" give "a;b" and no rows give "". A MANUAL source throws
    ''' instead of returning its text.
    ''' </summary>
    Public Function GetListDataSelected() As String

        Dim strResult As String = ""

        If Me.ListSource <> AlertParamListSourceEnum.MANUAL Then
            For Each objRow As DataRow In Me.Server.Query.ExecuteDataSelect(Me.ListData, 60, "", True, Nothing).Rows
                If strResult <> "" Then
                    strResult &= ";"
                End If
                strResult &= objRow(0)
            Next
        Else
            Throw New Exception("The list source is manual")
        End If

        Return strResult

    End Function
    Public Property ListDefaultValue() As String
        Get
            Return m_strListDefaultValue
        End Get
        Set(ByVal value As String)
            m_strListDefaultValue = value
        End Set
    End Property
    Public Property NumericMin() As Int32
        Get
            Return m_intNumericMin
        End Get
        Set(ByVal value As Int32)
            m_intNumericMin = value
        End Set
    End Property
    Public Property NumericMax() As Int32
        Get
            Return m_intNumericMax
        End Get
        Set(ByVal value As Int32)
            m_intNumericMax = value
        End Set
    End Property
    Public Property NumericDefaultValue() As Int32
        Get
            Return m_intNumericDefaultValue
        End Get
        Set(ByVal value As Int32)
            m_intNumericDefaultValue = value
        End Set
    End Property
    Public Property TextDefaultValue() As String
        Get
            Return m_strTextDefaultValue
        End Get
        Set(ByVal value As String)
            m_strTextDefaultValue = value
        End Set
    End Property
    Public Property DefaultValueSelected() As String
        Get
            Return m_strDefaultValueSelected
        End Get
        Set(ByVal value As String)
            m_strDefaultValueSelected = value
        End Set
    End Property
    Public Property TextBefore() As String
        Get
            Return m_strTextBefore
        End Get
        Set(ByVal value As String)
            m_strTextBefore = value
        End Set
    End Property
    Public Property TextAfter() As String
        Get
            Return m_strTextAfter
        End Get
        Set(ByVal value As String)
            m_strTextAfter = value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Forwards to DeleteSecure; the two have the same effect.
    ''' </summary>
    Public Sub Delete()

        DeleteSecure()

    End Sub
    Public Sub DeleteSecure()

        ' Removes only this parameter's row, matched by its identity.
        Server.Query.ExecuteNonQuery("DELETE sqlmanage.." & Me.AlertParamTableName & " WHERE [id] = " & Me.Id, 60, "", Nothing)

        ' Removal from the owning definition's Params uses ParamId, not the row Id, and runs only
        ' after the DELETE returns.
        If AlertDefinition.Params.ContainsKey(ParamId) Then AlertDefinition.Params.Remove(ParamId)

    End Sub
    Public Overloads Sub Save()

        Save(ControlType, ControlWidth, ListSource, ListData, ListDefaultValue, NumericMin, NumericMax, NumericDefaultValue, TextDefaultValue, TextBefore, TextAfter, DefaultValueSelected)

    End Sub
    ''' <summary>
    ''' Writes the given values only when at least one differs from the current ones, then copies
    ''' them into the fields.
    ''' </summary>
    Public Overloads Sub Save(ByVal enuControlType As AlertParamControlTypeEnum, ByVal intControlWidth As Int32, ByVal enuListSource As AlertParamListSourceEnum, ByVal strListData As String, ByVal strListDefaultValue As String, ByVal intNumericMin As Int32, ByVal intNumericMax As Int32, ByVal intNumericDefaultValue As Int32, ByVal strTextDefaultValue As String, ByVal strTextBefore As String, ByVal strTextAfter As String, ByVal strDefaultValueSelected As String)

        ' Or evaluates every comparison. VB string comparison treats Nothing and "" as equal, so
        ' swapping one for the other is not counted as a change.
        If enuControlType <> ControlType Or intControlWidth <> ControlWidth Or enuListSource <> ListSource Or strListData <> ListData Or strListDefaultValue <> ListDefaultValue Or intNumericMin <> NumericMin Or intNumericMax <> NumericMax Or intNumericDefaultValue <> NumericDefaultValue Or strTextDefaultValue <> TextDefaultValue Or strTextBefore <> TextBefore Or strTextAfter <> TextAfter Or strDefaultValueSelected <> DefaultValueSelected Then
            Dim strQuery As String = ""

            strQuery = "UPDATE sqlmanage.." & AlertParamTableName & " " & _
            "SET control_type = " & CType(enuControlType, Integer) & ", control_width = " & intControlWidth & ", list_source = " & CType(enuListSource, Integer) & ", list_data = N'" & Trim(strListData).Replace("'", "''") & "', list_default = N'" & Trim(strListDefaultValue).Replace("'", "''") & "', numeric_min = " & intNumericMin & ", numeric_max = " & intNumericMax & ", numeric_default = " & intNumericDefaultValue & ", text_default = N'" & Trim(strTextDefaultValue).Replace("'", "''") & "', text_before = N'" & Trim(strTextBefore).Replace("'", "''") & "', text_after = N'" & Trim(strTextAfter).Replace("'", "''") & "', default_value_selected = N'" & Trim(strDefaultValueSelected).Replace("'", "''") & "' WHERE [id] = " & Me.Id

            ' The fields are assigned only after this call returns, so a failing UPDATE leaves the
            ' object holding its old values.
            Server.Query.ExecuteNonQuery(strQuery, 60, "", Nothing)

            m_enuControlType = enuControlType
            m_intControlWidth = intControlWidth
            m_enuListSource = enuListSource
            m_strListData = strListData
            m_strListDefaultValue = strListDefaultValue
            m_intNumericMin = intNumericMin
            m_intNumericMax = intNumericMax
            m_intNumericDefaultValue = intNumericDefaultValue
            m_strTextDefaultValue = strTextDefaultValue
            m_strTextBefore = strTextBefore
            m_strTextAfter = strTextAfter
            m_strDefaultValueSelected = strDefaultValueSelected
        End If

    End Sub
#End Region

End Class

''' <summary>
''' Parameters of one alert definition, keyed by parameter number. Rows belong to the alert through
''' the name, category and applies_to values of that definition, which every statement here uses to
''' select them.
''' </summary>
Public Class CustomAlertParameterCollection
    Inherits SortedDictionary(Of Int32, CustomAlertParameter)
#Region "Private Members"
    Private m_objServer As SQLServer
    Private m_objAlertDefinition As CustomAlertDefinition
#End Region

#Region "Constructors"
    Public Sub New(ByRef objServer As SQLServer, ByRef objAlertDefinition As CustomAlertDefinition)

        m_objServer = objServer
        m_objAlertDefinition = objAlertDefinition

    End Sub
#End Region

#Region "Properties"
    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property
    Private ReadOnly Property AlertDefinition() As CustomAlertDefinition
        Get
            Return m_objAlertDefinition
        End Get
    End Property
    Private ReadOnly Property AlertParamTableName() As String
        Get
            If Server.SQLManage.IsSQLManageServer Then
                Return "EZMPR_ALERT_PARAM_DEF"
            Else
                Return "EZMPS_ALERT_PARAM_DEF"
            End If
        End Get
    End Property
#End Region

#Region "Methods"

    ''' <summary>
    ''' Creates a parameter row, first deleting any existing parameter with the same number, and
    ''' then stores it in memory under the new row identity.
    ''' </summary>
    Public Overloads Sub Add(ByVal intParamId As Int32, ByVal enuControlType As CustomAlertParameter.AlertParamControlTypeEnum, ByVal intControlWidth As Int32, ByVal enuListSource As CustomAlertParameter.AlertParamListSourceEnum, ByVal strListData As String, ByVal strListDefaultValue As String, ByVal intNumericMin As Int32, ByVal intNumericMax As Int32, ByVal intNumericDefaultValue As Int32, ByVal strTextDefaultValue As String, ByVal strTextBefore As String, ByVal strTextAfter As String, ByVal strDefaultValueSelected As String)

        ' DeleteSecure removes the old row and drops the entry from the definition's Params, so a
        ' number can be re-added without a duplicate-key error.
        If Me.ContainsKey(intParamId) Then
            Me.Item(intParamId).DeleteSecure()
        End If

        Dim strQuery As String = ""
        Dim intId As Integer = 0

        ' Text values are trimmed and quote-doubled as in the definition insert, and SELECT
        ' @@IDENTITY returns the new row's identity.
        strQuery = "INSERT INTO sqlmanage.." & Me.AlertParamTableName & " " & _
         "(alert_name, alert_category, applies_to, param_id, control_type, control_width, list_source, list_data, list_default, numeric_min, numeric_max, numeric_default, text_default, text_before, text_after, default_value_selected) " & _
         "VALUES " & _
         "(N'" & Trim(Me.AlertDefinition.Name).Replace("'", "''") & "', N'" & Trim(Me.AlertDefinition.Category).Replace("'", "''") & "', " & CType(Me.AlertDefinition.AppliesTo, Integer) & ", " & intParamId & ", " & CType(enuControlType, Integer) & ", " & intControlWidth & ", " & CType(enuListSource, Integer) & ", N'" & Trim(strListData).Replace("'", "''") & "', N'" & Trim(strListDefaultValue).Replace("'", "''") & "', " & intNumericMin & ", " & intNumericMax & ", " & intNumericDefaultValue & ", N'" & Trim(strTextDefaultValue).Replace("'", "''") & "', N'" & Trim(strTextBefore).Replace("'", "''") & "', N'" & Trim(strTextAfter).Replace("'", "''") & "', N'" & Trim(strDefaultValueSelected).Replace("'", "''") & "'); SELECT @@IDENTITY"

        intId = CInt(Me.Server.Query.ExecuteScalar(strQuery, 60, True, "", True, Nothing))

        ' For example, re-adding parameter 3 whose row Id was 41 deletes row 41 and stores a new
        ' object under key 3 with the identity just returned.
        Add(intId, intParamId, enuControlType, intControlWidth, enuListSource, strListData, strListDefaultValue, intNumericMin, intNumericMax, intNumericDefaultValue, strTextDefaultValue, strTextBefore, strTextAfter, strDefaultValueSelected)

    End Sub
    Public Overloads Sub Add(ByVal intId As Int32, ByVal intParamId As Int32, ByVal enuControlType As CustomAlertParameter.AlertParamControlTypeEnum, ByVal intControlWidth As Int32, ByVal enuListSource As CustomAlertParameter.AlertParamListSourceEnum, ByVal strListData As String, ByVal strListDefaultValue As String, ByVal intNumericMin As Int32, ByVal intNumericMax As Int32, ByVal intNumericDefaultValue As Int32, ByVal strTextDefaultValue As String, ByVal strTextBefore As String, ByVal strTextAfter As String, ByVal strDefaultValueSelected As String)

        ' If the key is still present, the new object replaces the old one in memory, with no
        ' database work.
        If Me.ContainsKey(intParamId) Then
            Me.Remove(intParamId)
        End If

        Me.Add(intParamId, New CustomAlertParameter(Me.Server, Me.AlertDefinition, intId, intParamId, enuControlType, intControlWidth, enuListSource, strListData, strListDefaultValue, intNumericMin, intNumericMax, intNumericDefaultValue, strTextDefaultValue, strTextBefore, strTextAfter, strDefaultValueSelected))

    End Sub
    ''' <summary>
    ''' Calls Save on each parameter, then deletes this alert's rows whose identity is not held in
    ''' memory, so the table ends up with only the rows this collection knows.
    ''' </summary>
    Public Sub Save()

        Dim strQuery As String = ""
        Dim strDeleteQuery As String = ""

        For Each objParam As CustomAlertParameter In Me.Values
            objParam.Save()
            If strQuery <> "" Then
                strQuery &= ", "
            End If
            ' The identities build a comma list, so Ids 12 and 15 give "12, 15".
            strQuery &= objParam.Id
        Next

        strDeleteQuery = "DELETE sqlmanage.." & AlertParamTableName & " WHERE alert_name = N'" & Trim(Me.AlertDefinition.Name).Replace("'", "''") & "' AND alert_category = N'" & Trim(Me.AlertDefinition.Category).Replace("'", "''") & "' AND applies_to = " & CType(Me.AlertDefinition.AppliesTo, Integer)
        ' With an empty collection the NOT IN filter is left off, and every parameter row of this
        ' alert is deleted.
        If strQuery <> "" Then
            strDeleteQuery &= " AND [id] NOT IN (" & strQuery & ")"
        End If

        Server.Query.ExecuteNonQuery(strDeleteQuery, 60, "", Nothing)

    End Sub
    ''' <summary>
    ''' Deletes all parameter rows of this alert, then empties the collection.
    ''' </summary>
    Public Sub Delete()

        Dim strDeleteQuery As String = ""

        strDeleteQuery = "DELETE sqlmanage.." & AlertParamTableName & " WHERE alert_name = N'" & Trim(Me.AlertDefinition.Name).Replace("'", "''") & "' AND alert_category = N'" & Trim(Me.AlertDefinition.Category).Replace("'", "''") & "' AND applies_to = " & CType(Me.AlertDefinition.AppliesTo, Integer)

        Me.Server.Query.ExecuteNonQuery(strDeleteQuery, 60, "", Nothing)

        ' Clear runs only after the DELETE returns, so a failing statement leaves the entries in
        ' memory.
        Me.Clear()

    End Sub
    ''' <summary>
    ''' A parameter number not in the collection gives an empty string rather than an exception.
    ''' </summary>
    Public Function GetParamDefaultValue(ByVal intParamId As Int32) As String

        If Me.ContainsKey(intParamId) Then
            Return Me.Item(intParamId).GetDefaultValue()
        End If
        Return ""

    End Function
    Public Function GetParamDefaultValue(ByVal intParamId As Int32, ByVal strServerName As String) As String

        Return GetParamDefaultValue(intParamId, strServerName, "")

    End Function
    ''' <summary>
    ''' Resolves through the parameter's stored query on the named server and database, falling back
    ''' as GetDefaultValue does. An unknown parameter number gives "".
    ''' </summary>
    Public Function GetParamDefaultValue(ByVal intParamId As Int32, ByVal strServerName As String, ByVal strDatabaseName As String) As String

        If Me.ContainsKey(intParamId) Then
            Return Me.Item(intParamId).GetDefaultValue(strServerName, strDatabaseName)
        End If
        Return ""

    End Function
#End Region


End Class
