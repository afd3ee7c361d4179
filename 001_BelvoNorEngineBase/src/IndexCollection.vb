' Lists the user indexes of one database by querying the system index and object tables in that
' database, creating an Index for each row in result order. The rows are loaded once in the
' constructor, optionally capped by a row limit, and lookups then search that list by table and
' index name.
Option Explicit On 
Option Strict On

Public Class IndexCollection
  Inherits CollectionBase
  '
  Private m_objServer As SQLServerBASE
  Private m_strDatabaseName As String

  Public Sub New(ByRef objServer As SQLServerBASE, ByVal strDatabaseName As String, ByVal intLimitRows As Integer)
    m_objServer = objServer
    m_strDatabaseName = strDatabaseName
    CreateCollection(intLimitRows)
  End Sub

  Protected Overridable ReadOnly Property Server() As SQLServerBASE
    Get
      Return m_objServer
    End Get
  End Property

  Protected ReadOnly Property DatabaseName() As String
    Get
      Return m_strDatabaseName
    End Get
  End Property

  Private Sub CreateCollection(ByVal intLimitRows As Integer)
    Dim strQuery As String = ""
    Dim objIndexRow As DataRow
    '
    strQuery = "SELECT "
    ' A limit of zero or less adds no TOP clause, so every index is returned; 50 gives "SELECT TOP
    ' 50".
    If intLimitRows > 0 Then strQuery += "TOP " & intLimitRows & " "
    ' Index ids 0 and 255 are the table's data rows and text or image storage rather than real
    ' indexes, so only ids 1 to 254 are kept; unnamed rows, system objects and statistics entries
    ' are dropped too. The inner join to INFORMATION_SCHEMA.TABLES keeps only objects listed there
    ' and supplies the schema.
    strQuery += vbCrLf & _
      "obj.[name] AS [TableName], " & vbCrLf & _
      "ind.[name] AS [IndexName], " & vbCrLf & _
      "ind.[indid] AS [IndexId], " & vbCrLf & _
      "INDEXPROPERTY(obj.[id], ind.[name], N'IndexFillFactor') AS [IndexFillFactor], " & vbCrLf & _
      "inf.[TABLE_SCHEMA] AS [TableSchema] " & vbCrLf & _
      "FROM " & vbCrLf & _
      "sysindexes ind " & vbCrLf & _
      "INNER JOIN " & vbCrLf & _
      "sysobjects obj " & vbCrLf & _
      vbTab & "ON ind.[id] = obj.[id] " & vbCrLf & _
      "INNER JOIN " & vbCrLf & _
      "[INFORMATION_SCHEMA].[TABLES] inf " & vbCrLf & _
      vbTab & "ON obj.[name] = inf.[TABLE_NAME] " & vbCrLf & _
      vbTab & "AND obj.[id] = OBJECT_ID(QUOTENAME(inf.[TABLE_SCHEMA]) + N'.' + QUOTENAME(inf.[TABLE_NAME])) " & vbCrLf & _
      "WHERE " & vbCrLf & _
      "ind.[name] IS NOT NULL " & vbCrLf & _
      "AND ind.[name] != N'' " & vbCrLf & _
      "AND ind.[indid] > 0 " & vbCrLf & _
      "AND ind.[indid] < 255 " & vbCrLf & _
      "AND obj.[xtype] != N'S' " & vbCrLf & _
      "AND INDEXPROPERTY(obj.[id], ind.[name], N'IsStatistics') = 0 " & vbCrLf & _
      "ORDER BY " & vbCrLf & _
      "obj.[name] ASC, " & vbCrLf & _
      "ind.[name] ASC, " & vbCrLf & _
      "ind.[indid] ASC"
    '
    For Each objIndexRow In Server.Query.ExecuteDataSelect(strQuery, 60, DatabaseName, True, Nothing).Rows
      ' The query runs in the stored database with a 60 second timeout; null columns become an
      ' empty string or 0.
      Add(SQLManageModule.IgnoreNullString(objIndexRow.Item("TableName"), ""), _
          SQLManageModule.IgnoreNullString(objIndexRow.Item("IndexName"), ""), _
          SQLManageModule.IgnoreNullInteger(objIndexRow.Item("IndexId"), 0), _
          SQLManageModule.IgnoreNullInteger(objIndexRow.Item("IndexFillFactor"), 0), _
          SQLManageModule.IgnoreNullString(objIndexRow.Item("TableSchema"), ""))
    Next
  End Sub

  Default Public ReadOnly Property Item(ByVal strTableName As String, ByVal strIndexName As String) As Index
    Get
      Dim objIndex As Index
      '
      For Each objIndex In List
        ' Matches the table name alone, not the schema, so if two schemas hold a table and index
        ' with the same names, the first in name order is returned; no match returns Nothing.
        If objIndex.TableName = strTableName And objIndex.IndexName = strIndexName Then Return objIndex
      Next
      '
      Return Nothing
    End Get
  End Property

  Private Sub Add(ByVal strTableName As String, ByVal strIndexName As String, ByVal intIndexId As Integer, ByVal intIndexFillFactor As Integer, ByVal strTableSchema As String)
    List.Add(New Index(Server, DatabaseName, strTableName, strIndexName, intIndexId, intIndexFillFactor, strTableSchema))
  End Sub
End Class
