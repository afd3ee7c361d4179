' Keeps a dictionary of the databases on one SQL Server, keyed by name, in step with the server's
' master..sysdatabases list. The constructor stores the server and two option flags, then calls
' VerifyCollection, which can be called again later to resync. VerifyCollection adds a Database
' for each new name and removes entries whose names are gone. It then optionally caches status,
' updateability, alert severity and remarks, and optionally marks which databases have attachment
' rules recorded on the sqlmanage server.
Imports BelvoNor.Engine.Base

Public Class DatabaseCollection
    Inherits Dictionary(Of String, Database)

#Region " *-* Common Members (not in base) *-* "
#Region " Variables "
    Private m_objServer As SQLServer
    ''' <summary>
    ''' When True, VerifyCollection runs the second query and fills each database's status,
    ''' updateability, severity and remarks caches.
    ''' </summary>
    Protected m_bolWithAdvanced As Boolean
    ''' <summary>
    ''' When True, VerifyCollection sets HasAttachments on databases listed in
    ''' sqlmanage..ET_RULE_ATTACH for this server.
    ''' </summary>
    Protected m_bolWithAttachments As Boolean
#End Region
#Region " Methods and Properties "
#Region " Methods "
    Public Sub New(ByRef objServer As SQLServer, Optional ByVal bolWithAdvanced As Boolean = False, Optional ByVal bolWithAttachments As Boolean = False)
        m_objServer = objServer
        m_bolWithAdvanced = bolWithAdvanced
        m_bolWithAttachments = bolWithAttachments
        ' The collection is filled at construction, so the flags must be set before this call.
        VerifyCollection()
    End Sub

#End Region
#Region " Properties "
    Protected ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

#End Region
#Region " Events "

#End Region
#End Region
#End Region

#Region " *-* Advanced Members (not in base) *-* "
#Region " Methods and Properties "
#Region " Methods "
#End Region
#Region " Properties "
    ''' <summary>
    ''' Shadows the base ContainsKey. It matches the name as given, all lower case or all upper
    ''' case. Me(name) and Me.Item(name) read the dictionary by the exact key.
    ''' </summary>
    Public Shadows Property ContainsKey(ByVal strKeyName As String) As Boolean
        Get
            ' Only three spellings are tried: with a stored key "SalesDb", a lookup of "salesdb"
            ' checks "salesdb", "salesdb" and "SALESDB" and returns False.
            If MyBase.ContainsKey(strKeyName) = True Or MyBase.ContainsKey(strKeyName.ToLower) = True Or MyBase.ContainsKey(strKeyName.ToUpper) = True Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            MyBase.ContainsKey(CStr(value))
        End Set
    End Property

#End Region
#Region " Events "

#End Region
#End Region
#End Region

#Region " *-* Logic *-* "

#Region " Base Collection Functions "

    Public Sub VerifyCollection()
        Dim strSQLCode As String = ""
        Dim dtbHelper As DataTable
        Dim drwHelper As DataRow
        Dim dbhHelper As Database
        Dim drwHelper2 As DataRow
        Dim drwHelper3 As DataRow
        Dim dtvUpdateability As DatabasePropertiesBASE.UpdateabilityEnum
        Dim dtsStatus As DatabasePropertiesBASE.StatusEnum
        Dim alsDeleteList As New List(Of String)
        Dim strDeleteList As String
        ' DISTINCT keeps names unique, which the primary key set below needs.
        dtbHelper = Me.Server.Query.ExecuteDataSelect("SET NOCOUNT ON SELECT DISTINCT [name] FROM master..sysdatabases ORDER BY [name]", 60, "", True, Nothing)
        With dtbHelper
            ' A primary key on "name" is what lets Rows.Find look up a row by database name in the
            ' delete pass.
            .PrimaryKey = New DataColumn() {dtbHelper.Columns("name")}
        End With
        '*-* Create Databases *-*
        For Each drwHelper In dtbHelper.Rows
            ' New entries are keyed by the name exactly as the server returns it. Names already
            ' present under that spelling or its all-lower or all-upper form are not added again.
            If Me.ContainsKey(IgnoreNullString(drwHelper.Item("name"), "")) = False Then
                Dim strKeyName As String = IgnoreNullString(drwHelper.Item("name"), "")
                Me.Add(strKeyName, New Database(Me.Server, IgnoreNullString(drwHelper.Item("name"), "")))
            End If
        Next drwHelper
        '*-* Delete Databases *-*
        For Each dbhHelper In Me.Values
            If dtbHelper.Rows.Find(dbhHelper.Name) Is Nothing Then
                alsDeleteList.Add(dbhHelper.Name)
            End If
        Next dbhHelper
        For Each strDeleteList In alsDeleteList
            Me.Remove(strDeleteList)
        Next strDeleteList
        If m_bolWithAdvanced = True Then
            Try
                ' DATABASEPROPERTYEX returns NULL for a database that does not exist, so the first
                ' branch runs only when sqlmanage exists and is ONLINE. Each SELECT is built as a
                ' string and run through EXEC, so the sqlmanage tables are only referenced when
                ' they can be read. COLLATE converts sysdatabases names to sqlmanage's collation
                ' so the name comparisons do not fail on a collation mismatch. Quotes inside the
                ' EXEC text are doubled.
                strSQLCode = "SET NOCOUNT ON " & vbCrLf & _
                          "DECLARE @COLLATION NVARCHAR(128) " & vbCrLf & _
                          "SET @COLLATION = CAST(DATABASEPROPERTYEX(N'sqlmanage', N'Collation') AS NVARCHAR(128)) " & vbCrLf & _
                          "IF CAST(DATABASEPROPERTYEX(N'sqlmanage', N'Status') AS NVARCHAR(80)) = N'ONLINE' " & vbCrLf & _
                          "BEGIN " & vbCrLf & _
                          " EXEC (N'SELECT " & vbCrLf & _
                          "  dbs.[name], " & vbCrLf & _
                          "  DATABASEPROPERTYEX(dbs.[name], N''Status'') as [status], " & vbCrLf & _
                          "  DATABASEPROPERTYEX(dbs.[name], N''Updateability'') AS [updateability], " & vbCrLf & _
                          "  (SELECT TOP 1 [severity] FROM sqlmanage..ET_ALERTS WHERE applies_to = 1 AND applies_to_name = dbs.[name] COLLATE " & _
                          "'+@COLLATION+" & _
                          "N' AND current_status = 1 ORDER BY severity DESC) as [severity], " & vbCrLf & _
                          "  (SELECT TOP 1 [remarks] FROM sqlmanage..ET_DATABASE_DETAILS WHERE database_name = dbs.[name] COLLATE " & _
                          "'+@COLLATION+" & _
                          "N') as [remarks] " & vbCrLf & _
                          "  FROM " & vbCrLf & _
                          "  master..sysdatabases dbs " & vbCrLf & _
                          "  ORDER BY " & vbCrLf & _
                          "  dbs.[name] ASC') " & vbCrLf & _
                          "END " & vbCrLf & _
                          " ELSE " & vbCrLf & _
                          "BEGIN " & vbCrLf & _
                          " EXEC (N'SELECT " & vbCrLf & _
                          "  dbs.[name], " & vbCrLf & _
                          "  DATABASEPROPERTYEX(dbs.[name], N''Status'') as [status], " & vbCrLf & _
                          "  DATABASEPROPERTYEX(dbs.[name], N''Updateability'') AS [updateability], " & vbCrLf & _
                          "  NULL as [severity], " & vbCrLf & _
                          "  NULL as [remarks] " & vbCrLf & _
                          "  FROM " & vbCrLf & _
                          "  master..sysdatabases dbs " & vbCrLf & _
                          "  ORDER BY " & vbCrLf & _
                          "  dbs.[name] ASC') " & vbCrLf & _
                          "END"
                ' Each returned row updates only a database already in the collection. Names the
                ' first pass has not added are ignored.
                For Each drwHelper2 In Me.Server.Query.ExecuteDataSelect(strSQLCode, 60, "", True, Nothing).Rows
                    ' Any status text other than the five listed, including NULL read as "", maps
                    ' to Unknown.
                    Select Case IgnoreNullString(drwHelper2.Item("status"), "")
                        Case "OFFLINE"
                            dtsStatus = DatabasePropertiesBASE.StatusEnum.Offline
                        Case "ONLINE"
                            dtsStatus = DatabasePropertiesBASE.StatusEnum.Online
                        Case "RECOVERING"
                            dtsStatus = DatabasePropertiesBASE.StatusEnum.Recovering
                        Case "SUSPECT"
                            dtsStatus = DatabasePropertiesBASE.StatusEnum.Suspect
                        Case "RESTORING"
                            dtsStatus = DatabasePropertiesBASE.StatusEnum.Restoring
                        Case Else
                            dtsStatus = DatabasePropertiesBASE.StatusEnum.Unknown
                    End Select
                    Select Case IgnoreNullString(drwHelper2.Item("updateability"), "")
                        Case "READ_ONLY"
                            dtvUpdateability = DatabasePropertiesBASE.UpdateabilityEnum.READ_ONLY
                        Case "READ_WRITE"
                            dtvUpdateability = DatabasePropertiesBASE.UpdateabilityEnum.READ_WRITE
                    End Select
                    If IgnoreNullString(drwHelper2.Item("name"), "") <> "" Then
                        If Me.ContainsKey(IgnoreNullString(drwHelper2.Item("name"), "")) = True Then
                            Me.Item(IgnoreNullString(drwHelper2.Item("name"), "")).SetStatusCache(dtsStatus)
                            Me.Item(IgnoreNullString(drwHelper2.Item("name"), "")).SetUpdateabilityCache(dtvUpdateability)
                            ' A NULL severity, meaning no current alert row matched or sqlmanage
                            ' was not used, becomes -1 before the cast to AlertSeverityEnum.
                            Me.Item(IgnoreNullString(drwHelper2.Item("name"), "")).SetAlertSeverityCache(CType(IgnoreNullInteger(drwHelper2.Item("severity"), -1), Alert.AlertSeverityEnum))
                            Me.Item(IgnoreNullString(drwHelper2.Item("name"), "")).SetRemarksCache(IgnoreNullString(drwHelper2.Item("remarks"), ""))
                        End If
                    End If
                Next drwHelper2
            Catch ex As Exception
                'do nothing
            End Try
        End If
        If m_bolWithAttachments = True Then
            Try
                ' The server name is embedded as a literal, with each single quote doubled so it
                ' stays one string. GROUP BY yields each database name once. The query runs
                ' against the sqlmanage server from ServerCollection, not against this server.
                For Each drwHelper3 In Me.Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect("SELECT [database_name] FROM sqlmanage..ET_RULE_ATTACH WHERE [server_name] = N'" & Replace(Me.Server.Name, "'", "''") & "' GROUP BY [database_name]", 60, "", True, Nothing).Rows
                    If IgnoreNullString(drwHelper3.Item("database_name"), "") <> "" Then
                        If Me.ContainsKey(IgnoreNullString(drwHelper3.Item("database_name"), "")) = True Then
                            ' This pass only ever sets the flag to True. A database with no
                            ' attachment rows keeps whatever value it already had.
                            Me.Item(IgnoreNullString(drwHelper3.Item("database_name"), "")).HasAttachments = True
                        End If
                    End If
                Next drwHelper3
            Catch ex As Exception
                'do nothing
            End Try
        End If

    End Sub

#End Region

#End Region

End Class
