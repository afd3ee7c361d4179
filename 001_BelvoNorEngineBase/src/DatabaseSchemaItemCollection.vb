' Loads every matching object of one database into a list of DatabaseSchemaItem with a single
' query at construction, then lets callers look an item up by name. The type filter and database
' name are fixed when the collection is built, and the list is not reloaded afterwards, so a new
' collection is needed to see later changes.
Option Explicit On 
Option Strict On

Public Class DatabaseSchemaItemCollection
  Inherits CollectionBase
  '
  Private m_objServer As SQLServerBASE
  Private m_strDatabaseName As String
  Private m_strShowOnlyType As String

  Public Sub New(ByRef objServer As SQLServerBASE, ByVal strDatabaseName As String, ByVal strShowOnlyType As String)
    m_objServer = objServer
    m_strDatabaseName = strDatabaseName
    m_strShowOnlyType = strShowOnlyType
    CreateCollection()
  End Sub

  Private ReadOnly Property Server() As SQLServerBASE
    Get
      Return m_objServer
    End Get
  End Property

  Private ReadOnly Property DatabaseName() As String
    Get
      Return m_strDatabaseName
    End Get
  End Property

  Private Sub CreateCollection()
    Dim strQuery As String = ""
    ' The left join keeps objects with no INFORMATION_SCHEMA row; for those the catalog falls back
    ' to the database name and the name to sysobjects.name, while the schema stays null and
    ' becomes an empty string below. The database name is bracket-quoted with "]" doubled and
    ' quote-escaped inside the N'' literal.
    Dim objDBRow As DataRow
    '
    strQuery = "SELECT " & vbCrLf & _
      "ISNULL(inf.[TABLE_CATALOG], N'" & Replace(DatabaseName, "'", "''") & "') AS [TABLE_CATALOG], " & vbCrLf & _
      "inf.[TABLE_SCHEMA], " & vbCrLf & _
      "ISNULL(inf.[TABLE_NAME], obj.[name]) AS [TABLE_NAME], " & vbCrLf & _
      "obj.[type], " & vbCrLf & _
      "obj.[id], " & vbCrLf & _
      "obj.[crdate] " & vbCrLf & _
      "FROM " & vbCrLf & _
      "[" & Replace(DatabaseName, "]", "]]") & "]..[sysobjects] obj " & vbCrLf & _
      "LEFT OUTER JOIN " & vbCrLf & _
      "[" & Replace(DatabaseName, "]", "]]") & "].[INFORMATION_SCHEMA].[TABLES] inf " & vbCrLf & _
      "ON " & vbCrLf & _
      "obj.[name] = inf.[TABLE_NAME] " & vbCrLf & _
      "AND obj.[id] = OBJECT_ID(QUOTENAME(inf.[TABLE_CATALOG]) + N'.' + QUOTENAME(inf.[TABLE_SCHEMA]) + N'.' + QUOTENAME(inf.[TABLE_NAME])) " & vbCrLf & _
      "WHERE " & vbCrLf
    ' An empty filter means tables, views and system objects (U, V, S); any other value selects
    ' only that single type code.
    If m_strShowOnlyType = "" Then
      strQuery += "obj.[type] IN (N'U', N'V', N'S') " & vbCrLf
    Else
      strQuery += "obj.[type] = N'" & Replace(m_strShowOnlyType, "'", "''") & "' " & vbCrLf
    End If
    strQuery += "ORDER BY " & vbCrLf & _
      "inf.[TABLE_SCHEMA] ASC, " & vbCrLf & _
      "inf.[TABLE_TYPE] ASC, " & vbCrLf & _
      "[TABLE_NAME] ASC"
    '
    For Each objDBRow In Server.Query.ExecuteDataSelect(strQuery, 60, "", True, Nothing).Rows
      List.Add(New DatabaseSchemaItem(Server, DatabaseName, _
         SQLManageModule.IgnoreNullString(objDBRow.Item("TABLE_CATALOG"), ""), _
         SQLManageModule.IgnoreNullString(objDBRow.Item("TABLE_SCHEMA"), ""), _
         SQLManageModule.IgnoreNullString(objDBRow.Item("TABLE_NAME"), ""), _
         SQLManageModule.IgnoreNullString(objDBRow.Item("type"), ""), _
         SQLManageModule.IgnoreNullInteger(objDBRow.Item("id"), 0), _
         SQLManageModule.IgnoreNullDate(objDBRow.Item("crdate"), Nothing)))
    Next
  End Sub

  Default Public ReadOnly Property Item(ByVal strTableName As String) As DatabaseSchemaItem
    Get
      Dim objItem As DatabaseSchemaItem
      '
      For Each objItem In List
        ' A key holding a dot is compared with "schema.name", as "dbo.Orders", and any other key
        ' with the bare name; the first match in query order wins, and no match returns Nothing.
        If strTableName.IndexOf(".") <> -1 Then
          If objItem.TABLE_SCHEMA & "." & objItem.TABLE_NAME = strTableName Then Return objItem
        Else
          If objItem.TABLE_NAME = strTableName Then Return objItem
        End If
      Next
      '
      Return Nothing
    End Get
  End Property
End Class
