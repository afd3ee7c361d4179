' Loads the alerts still open (current_status = 1) from the sqlmanage ET_ALERTS table into a list
' of ActiveAlert objects, and offers lookup by ID, counts by severity and a bulk dismiss. The
' scope is the whole server, one database, or everything. The constructor stores the server and
' database name before calling CreateCollection, because both CreateCollection and DismissAll read
' them through the private properties to pick their filter. The list is filled once, at
' construction. DismissAll changes the table but leaves the loaded items as they are.
Imports System.Data
Imports BelvoNor.Engine.Base.Query
Imports BelvoNor.Engine.Base.SQLManageModule
Imports BelvoNor.Engine.Base.PrivilegesBASE

Public Class ActiveAlertCollection
    
    Inherits CollectionBase

#Region " Private members "

    Private m_objServer As SQLServer
    Private m_strDatabaseName As String

#End Region

#Region " Constructor "

    ''' <summary>
    ''' intLimit and intSeverity of -1 or less switch off the TOP and severity filters. A limit of 0
    ''' gives TOP 0 and so loads no rows. An empty strCategory switches off the category filter, and
    ''' bolAllAlerts True skips the scope filter so both server and database alerts load.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, ByVal strDatabaseName As String, ByVal bolAllAlerts As Boolean, ByVal strCategory As String, ByVal intLimit As Integer, ByVal intSeverity As Integer)
    
        m_objServer = objServer
        m_strDatabaseName = strDatabaseName
        Call CreateCollection(bolAllAlerts, strCategory, intLimit, intSeverity)
    
    End Sub

#End Region

#Region " Private properties "

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Private ReadOnly Property DatabaseName() As String
        Get
            Return m_strDatabaseName
        End Get
    End Property

#End Region

#Region " Default "

    ''' <summary>
    ''' Scans the loaded list in order and returns the first alert with a matching ID, or Nothing,
    ''' so callers must test for Nothing rather than expect an exception.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal intAlertId As Integer) As ActiveAlert
        Get
        
            Dim objAlert As ActiveAlert
            For Each objAlert In List
                'look for the item in the collection
                If objAlert.ID = intAlertId Then
                    Return objAlert
                End If
            Next
        
            'not found
            Return Nothing
        
        End Get
    End Property

#End Region

#Region " Add "

    ''' <summary>
    ''' Private, so entries only come from query rows in CreateCollection; each new ActiveAlert gets
    ''' this collection's server object.
    ''' </summary>
    Private Sub Add(ByVal strAlertName As String, _
        ByVal intAlertId As Integer, _
        ByVal enuAlertStatus As Alert.AlertStatusEnum, _
        ByVal dtmStartDate As Date, _
        ByVal intAppliesTo As Integer, _
        ByVal strAppliesToName As String, _
        ByVal strCategory As String, _
        ByVal strDescription As String, _
        ByVal bolPopup As Boolean, _
        ByVal bolEmail As Boolean, _
        ByVal enuSeverity As Alert.AlertSeverityEnum, _
        ByVal strEmailGroup As String, _
        ByVal bolEventLog As Boolean)
    
        List.Add(New ActiveAlert(Server, strAlertName, intAlertId, enuAlertStatus, dtmStartDate, intAppliesTo, strAppliesToName, strCategory, strDescription, bolPopup, bolEmail, enuSeverity, strEmailGroup, bolEventLog))
    
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Each counter walks the whole list on every call, so it reflects the list as loaded, not the
    ''' current table.
    ''' </summary>
    Public ReadOnly Property CounterErrors() As Integer
        Get
        
            Dim intCounter As Integer = 0
        
            Dim objAlert As ActiveAlert
            For Each objAlert In List
                If objAlert.Severity = Alert.AlertSeverityEnum.ERROR Then
                    intCounter += 1
                End If
            Next
        
            Return intCounter
        
        End Get
    End Property

    Public ReadOnly Property CounterWarnings() As Integer
        Get
        
            Dim intCounterWarnings As Integer = 0
        
            Dim objAlert As ActiveAlert
            For Each objAlert In List
                If objAlert.Severity = Alert.AlertSeverityEnum.WARNING Then
                    intCounterWarnings += 1
                End If
            Next
        
            Return intCounterWarnings
        
        End Get
    End Property

    Public ReadOnly Property CounterInformation() As Integer
        Get
        
            Dim intCounterInfo As Integer = 0
        
            Dim objAlert As ActiveAlert
            For Each objAlert In List
                ' SUCCEEDED alerts are counted here together with INFORMATION; there is no
                ' separate count for them.
                If objAlert.Severity = Alert.AlertSeverityEnum.INFORMATION Or objAlert.Severity = Alert.AlertSeverityEnum.SUCCEEDED Then
                    intCounterInfo += 1
                End If
            Next
        
            Return intCounterInfo
        
        End Get
    End Property

    Public ReadOnly Property AllDatabasesSeverity() As Alert.AlertSeverityEnum
        Get
        
            Try
                ' Queries the table on each call instead of using the loaded list. It spans every
                ' database's open alerts (applies_to = 1) regardless of this collection's database
                ' name, and TOP 1 with ORDER BY severity DESC returns the largest severity value.
                Return CType(Server.Query.ExecuteScalar("SELECT TOP 1 [severity] FROM [sqlmanage]..[ET_ALERTS] WHERE applies_to = 1 AND [current_status] = 1 ORDER BY [severity] DESC", 60, True, "", True, Nothing), Integer)
            Catch ex As Exception
                ' Any exception, such as a failed query or a value that cannot convert to Integer,
                ' falls back to INFORMATION.
                Return Alert.AlertSeverityEnum.INFORMATION
            End Try
        
        End Get
    End Property

#End Region

#Region " CreateCollection "

    ''' <summary>
    ''' Builds the query text step by step. Example: limit 10, empty category, severity -1,
    ''' bolAllAlerts False and database name Sales give SELECT TOP 10 * FROM
    ''' [sqlmanage]..[ET_ALERTS] WHERE [current_status] = 1 AND [applies_to] = 1 AND
    ''' [applies_to_name] = N'Sales' ORDER BY [severity] DESC, [start_date] DESC.
    ''' </summary>
    Private Sub CreateCollection(ByVal bolAllAlerts As Boolean, ByVal strCategory As String, ByVal intLimit As Integer, ByVal intSeverity As Integer)
    
        Dim strSQL As String = ""
    
        'select clause
        strSQL = "SELECT "
        If intLimit > -1 Then
            strSQL &= "TOP " & intLimit.ToString & " "
        End If
        strSQL &= "* " & _
            "FROM [sqlmanage]..[ET_ALERTS] "
    
        'filter by active alerts
        strSQL &= "WHERE [current_status] = 1 "
    
        'filter by category
        If strCategory <> "" Then
            ' Single quotes are doubled so a value such as a'b becomes N'a''b' and stays inside
            ' the string literal.
            strSQL &= "AND category = " & "N'" & Trim(strCategory).Replace("'", "''") & "' "
        End If
    
        'filter by severity
        If intSeverity > -1 Then
            strSQL &= "AND severity = " & intSeverity & " "
        End If
    
        ' applies_to 0 marks server alerts and 1 marks database alerts, the latter matched by
        ' stored name; a blank database name selects server scope.
        If Not bolAllAlerts Then
            If Trim(DatabaseName) = "" Then
                'filter by server alerts only
                strSQL &= "AND [applies_to] = 0 "
            Else
                'filter by database alerts only
                strSQL &= "AND [applies_to] = 1 AND [applies_to_name] = N'" & Trim(DatabaseName).Replace("'", "''") & "' "
            End If
        End If
    
        'order by
        strSQL &= "ORDER BY [severity] DESC, [start_date] DESC"
    
        'create the collection of active alerts
        Dim row As DataRow
        ' Rows come back sorted by severity and then start date, and List keeps that order. Each
        ' column read passes its fallback as the second argument to the IgnoreNull helpers, for
        ' example -1 for id and Date.MinValue for start_date.
        For Each row In Server.Query.ExecuteDataSelect(strSQL, 60, "", True, Nothing).Rows
            Call Add(IgnoreNullString(row("alert_name"), ""), _
                IgnoreNullInteger(row("id"), -1), _
                IgnoreNullInteger(row("current_status"), 0), _
                IgnoreNullDate(row("start_date"), Date.MinValue), _
                IgnoreNullInteger(row("applies_to"), -1), _
                IgnoreNullString(row("applies_to_name"), ""), _
                IgnoreNullString(row("category"), ""), _
                IgnoreNullString(row("alert_desc"), ""), _
                IgnoreNullBoolean(row("popup"), False), _
                IgnoreNullBoolean(row("email"), False), _
                IgnoreNullInteger(row("severity"), 0), _
                IgnoreNullString(row("email_group"), ""), _
                IgnoreNullBoolean(row("event_log"), False))
        Next
    
    End Sub

#End Region

#Region " DismissAll "

    ''' <summary>
    ''' Checks the NotificationController privilege before any change. It then closes open alerts in
    ''' the same scope as the constructor's database name by setting current_status 2 and end_date
    ''' to the server time, and writes an audit entry. The in-memory list is not cleared.
    ''' </summary>
    Public Sub DismissAll(Optional ByVal objParam As Object = Nothing)
    
        'security check
        Server.ValidateSecurity(PrivilegesEnum.NotificationController, True)
    
        If Trim(DatabaseName) = "" Then
            'dismiss  server alerts
            Server.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_ALERTS SET current_status = 2, end_date = GETDATE() WHERE current_status = 1 AND applies_to = 0", 60, "", Nothing)
            Server.Audit("Alerts", _
                "All alerts dismissed", _
                "All server alerts were dismissed", _
                "", _
                "")
        Else
            'dismiss database alerts
            Server.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_ALERTS SET current_status = 2, end_date = GETDATE() WHERE current_status = 1 AND applies_to = 1 AND applies_to_name = N'" & DatabaseName.Replace("'", "''") & "'", 60, "", Nothing)
            Server.Audit("Alerts", _
                "All alerts dismissed", _
                "All database (" & DatabaseName & ") alerts were dismissed", _
                DatabaseName, _
                "")
        End If
    
    End Sub

#End Region

End Class
