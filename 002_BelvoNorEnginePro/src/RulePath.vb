Option Strict On
Option Explicit On 

Imports BelvoNor.Engine.Base

''' <summary>
''' One file path attached to a maintenance rule, mirroring one ET_PATHS row. Each setter writes its
''' change to the table first and updates the cached field afterwards.
''' </summary>
Public Class RulePath

#Region "Enumerations"

    ''' <summary>
    ''' For MANUAL, Value is the path itself. For SELECTED, Value is a query whose scalar result is
    ''' the path, as used by BackupPathSQL and IsValid.
    ''' </summary>
    Public Enum PathTypeEnum As Integer
        MANUAL = 0
        SELECTED = 1
    End Enum

#End Region

#Region "Member variables"

    Private m_objServer As SQLServer
    Private m_intPathId, m_intRuleId As Integer
    Private m_enuPathType As PathTypeEnum
    Private m_strPathValue, m_strPathDesc As String
#End Region

#Region "Constructors"

    Public Sub New(ByRef objServer As SQLServer, ByVal intPathId As Integer, ByVal intRuleId As Integer, ByVal enuPathType As PathTypeEnum, ByVal strPathValue As String, ByVal strPathDesc As String)
        m_objServer = objServer
        m_intPathId = intPathId
        m_intRuleId = intRuleId
        m_enuPathType = enuPathType
        m_strPathValue = strPathValue
        m_strPathDesc = strPathDesc
    End Sub

#End Region

#Region "Properties"

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Public ReadOnly Property Id() As Integer
        Get
            Return m_intPathId
        End Get
    End Property

    Public ReadOnly Property RuleID() As Integer
        Get
            Return m_intRuleId
        End Get
    End Property

    Public Property Type() As PathTypeEnum
        Get
            Return m_enuPathType
        End Get

        Set(ByVal Value As PathTypeEnum)
            ' The UPDATE runs before the field is assigned, so if it throws, the cached type stays
            ' unchanged.
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery( _
              "UPDATE sqlmanage..ET_PATHS SET path_type = " & CInt(Value).ToString & " WHERE [id] = " & Id.ToString _
              )
            m_enuPathType = Value
        End Set
    End Property

    Public Property Value() As String
        Get
            Return m_strPathValue
        End Get

        Set(ByVal Value As String)
            ' The table gets the trimmed text while the field keeps the text as passed. For
            ' example, "  abc " is stored as "abc" but is returned unchanged until the path is
            ' reloaded.
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery( _
              "UPDATE sqlmanage..ET_PATHS SET path_value = N'" & Trim(Value).Replace("'", "''") & "' WHERE [id] = " & Id.ToString _
              )
            m_strPathValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs Value as a query against strDatabaseName on this server. It returns True only for a
    ''' non-blank scalar result, and any exception gives False. For a MANUAL path, the path text
    ''' itself is sent as SQL.
    ''' </summary>
    Public Function IsValid(ByVal strDatabaseName As String) As Boolean
        Try
            Dim strReturn As String = ""
            strReturn = CStr(Server.Query.ExecuteScalar(Value, , True, strDatabaseName))
            If Trim(strReturn) = "" Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Property Description() As String
        Get
            Return m_strPathDesc
        End Get

        Set(ByVal Value As String)
            ' Uses the same write-then-cache order as Value; the table holds the trimmed
            ' description while the field keeps it untrimmed.
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery( _
              "UPDATE sqlmanage..ET_PATHS SET path_desc = N'" & Trim(Value).Replace("'", "''") & "' WHERE [id] = " & Id.ToString _
              )
            m_strPathDesc = Value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Removes only the table row. The owning collection has to drop the object from its own list,
    ''' as AddPath does.
    ''' </summary>
    Public Sub Delete()
        Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("DELETE sqlmanage..ET_PATHS WHERE [id] = " & Id.ToString)
    End Sub

#End Region


End Class

''' <summary>
''' All paths of one rule, loaded at construction, plus one backup location shared by them. AddPath
''' and RemoveAllPaths keep the table and the list in step, and BackupPathSQL turns the paths into
''' backup commands.
''' </summary>
Public Class RulePathCollection
    Inherits System.Collections.CollectionBase

#Region "Member variables"

    Private m_objServer As SQLServer
    Private m_intRuleId As Integer
    ''' <summary>
    ''' One value for the whole rule, although the table stores it on each of the rule's ET_PATHS
    ''' rows.
    ''' </summary>
    Private m_strBackupLocation As String
#End Region

#Region "Constructors"

    Public Sub New(ByRef objServer As SQLServer, ByVal intRuleId As Integer)
        m_objServer = objServer
        m_intRuleId = intRuleId
        CreateCollection()
    End Sub

#End Region

#Region "Properties"

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Private ReadOnly Property RuleId() As Integer
        Get
            Return m_intRuleId
        End Get
    End Property

    Public Property BackupLocation() As String
        Get
            Return m_strBackupLocation
        End Get

        Set(ByVal Value As String)
            ' Writes the location onto every existing path row of the rule. AddPath then copies
            ' the cached value into any row it inserts later.
            Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery( _
              "UPDATE sqlmanage..ET_PATHS SET backup_location = N'" & Trim(Value).Replace("'", "''") & "' WHERE rule_id = " & RuleId.ToString _
              )
            m_strBackupLocation = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the first path whose description matches, or Nothing. Descriptions act as keys,
    ''' because AddPath replaces any path that has the same description.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal strPathDesc As String) As RulePath
        Get
            For Each objItem As RulePath In List
                If objItem.Description = strPathDesc Then
                    Return objItem
                End If
            Next
            Return Nothing
        End Get
    End Property

#End Region

#Region "Methods"

    Public Sub AddPath(ByVal enuPathType As RulePath.PathTypeEnum, ByVal strPathValue As String, ByVal strPathDesc As String)
        ' Replace any path that has the same description
        If Item(strPathDesc) IsNot Nothing Then
            ' The old row is deleted from the table before the activation check below, so an
            ' invalid activation still leaves the old path removed.
            Item(strPathDesc).Delete()
            List.Remove(Item(strPathDesc))
        End If

        If Not Server.SQLManage.IsSQLManageServer AndAlso Not Server.SQLManage.Activation.Valid Then
            Throw New Exception("Activation key is invalid (" & Server.SQLManage.Activation.Message & ")")
        End If

        Dim strSQL As String = ""
        ' The description and value are trimmed and quote-doubled, and a Nothing backup location
        ' is sent as ''. SELECT @@IDENTITY in the same batch returns the id of the inserted row.
        strSQL = "INSERT INTO sqlmanage..ET_PATHS (rule_id, path_desc, path_type, path_value, backup_location) VALUES (" & RuleId & ", N'" & Trim(strPathDesc).Replace("'", "''") & "', " & CInt(enuPathType) & ", N'" & Trim(strPathValue).Replace("'", "''") & "', N'" & If(BackupLocation, "").Replace("'", "''") & "') " & vbNewLine & "SELECT @@IDENTITY"
        ' That id becomes the new RulePath's Id. The in-memory object keeps the untrimmed value
        ' and description.
        Add(CInt(Server.ServerCollection.SqlManageServer.Query.ExecuteScalar(strSQL)), RuleId, enuPathType, strPathValue, strPathDesc)
    End Sub

    ''' <summary>
    ''' A null id or rule_id becomes -1, a null type becomes -1 before the cast to the enum, and
    ''' null text becomes "".
    ''' </summary>
    Private Sub CreateCollection()
        Dim strSQL As String = ""
        strSQL = "SELECT [id], [rule_id], [path_type], [path_value], [path_desc] FROM sqlmanage..ET_PATHS WHERE [rule_id] = " & RuleId.ToString
        For Each objRow As System.Data.DataRow In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect(strSQL).Rows
            Add( _
              SQLManageModule.IgnoreNullInteger(objRow("id"), -1), _
              SQLManageModule.IgnoreNullInteger(objRow("rule_id"), -1), _
              CType(SQLManageModule.IgnoreNullInteger(objRow("path_type"), -1), RulePath.PathTypeEnum), _
              SQLManageModule.IgnoreNullString(objRow("path_value"), ""), _
              SQLManageModule.IgnoreNullString(objRow("path_desc"), "") _
            )
        Next
        ' Picks one non-null, non-empty location from the rule's rows, or "" if there is none.
        ' Assigning through the property rather than the field also runs its UPDATE, so each load
        ' writes this value to all of the rule's rows.
        BackupLocation = SQLManageModule.IgnoreNullString(Server.ServerCollection.SqlManageServer.Query.ExecuteScalar("SELECT DISTINCT TOP 1 [backup_location] FROM sqlmanage..ET_PATHS WHERE [rule_id] = " & RuleId.ToString & " AND backup_location IS NOT NULL AND backup_location <> N''", , True), "")
    End Sub

    ''' <summary>
    ''' Deletes all of the rule's rows and then clears the list; the cached BackupLocation keeps its
    ''' value.
    ''' </summary>
    Public Sub RemoveAllPaths()
        Server.ServerCollection.SqlManageServer.Query.ExecuteNonQuery("DELETE sqlmanage..ET_PATHS WHERE [rule_id] = " & RuleId.ToString)
        List.Clear()
    End Sub

    Private Sub Add(ByVal intPathId As Integer, ByVal intRuleId As Integer, ByVal enuPathType As RulePath.PathTypeEnum, ByVal strPathValue As String, ByVal strPathDesc As String)
        List.Add(New RulePath(Server, intPathId, intRuleId, enuPathType, strPathValue, strPathDesc))
    End Sub

    ''' <summary>
    ''' Returns SQL to save/backup files/folders defined by additional file paths
    ''' </summary>
    ''' <returns>SQL that backs up the files of each path</returns>
    Public Function BackupPathSQL(ByVal strDatabaseName As String) As Object
        ' Get backup location, if any
        Dim strBackupLocation As String = BackupLocation()
        ' A location stored as the literal text NULL is treated as no location.
        If strBackupLocation = "NULL" Then
            strBackupLocation = ""
        End If

        ' Return SQL
        Dim strReturn As String = ""
        ' Adds one EXEC line per path in list order, each preceded by a newline. For example, two
        ' paths yield a newline, an EXEC, another newline and a second EXEC. An empty list returns
        ' "".
        For Each objPath As RulePath In List
            Try
                ' A path type other than MANUAL or SELECTED adds nothing.
                Select Case objPath.Type
                    Case RulePath.PathTypeEnum.MANUAL
                        ' Manually-defined path
                        strReturn &= vbNewLine & "EXEC sqlmanage..EZME_BACKUP_ADDITIONAL_FILES N'" & If(strDatabaseName, "").Replace("'", "''") & "', N'" & If(objPath.Value, "").Replace("'", "''") & "', N'" & If(strBackupLocation, "").Replace("'", "''") & "'"
                    Case RulePath.PathTypeEnum.SELECTED
                        ' Computer-selected path
                        Dim strPath As String = ""
                        ' The path is the scalar result of running the stored query in
                        ' strDatabaseName; a null result is sent as ''. If the query throws, the
                        ' Catch skips this path and moves on to the next.
                        strPath = SQLManageModule.IgnoreNullString(Server.Query.ExecuteScalar(objPath.Value, , True, strDatabaseName), "")
                        strReturn &= vbNewLine & "EXEC sqlmanage..EZME_BACKUP_ADDITIONAL_FILES N'" & If(strDatabaseName, "").Replace("'", "''") & "', N'" & If(strPath, "").Replace("'", "''") & "', N'" & If(strBackupLocation, "").Replace("'", "''") & "'"
                End Select

            Catch ex As Exception
                ' Rule may have failed to execute
            End Try

        Next
        Return strReturn
    End Function

#End Region

End Class
