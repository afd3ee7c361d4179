' Represents one table, view or system object of a database, built from a row the schema
' collection reads, and exposes its names, type, id and creation date. Text composes a bracketed
' display name, while FileGroupName and SpaceUsed each query the server through the stored server
' object against the stored database name. SpaceUsed creates its nested DatabaseObjectSpaceUsed
' only on first read and keeps it, and that nested object runs its query once, in its own
' constructor.
Option Explicit On 
Option Strict On

Public Class DatabaseSchemaItem
  Private m_objServer As SQLServerBASE
  Private m_strDatabaseName As String
  '
  Private m_strTableCatalog As String
  Private m_strTableSchema As String
  Private m_strTableName As String
  Private m_enuTableType As TableTypeEnum
  '
  Private m_intObjectId As Integer
  Private m_dtmCreatedDate As DateTime
  '
  Private m_objSpaceUsed As DatabaseObjectSpaceUsed

  Public Sub New(ByRef objServer As SQLServerBASE, ByVal strDatabaseName As String, _
    ByVal strTableCatalog As String, ByVal strTableSchema As String, _
    ByVal strTableName As String, ByVal strTableType As String, _
    ByVal intObjectId As Integer, ByVal dtmCreatedDate As DateTime)
    '
    m_objServer = objServer
    m_strDatabaseName = strDatabaseName
    '
    m_strTableCatalog = strTableCatalog
    m_strTableSchema = strTableSchema
    m_strTableName = strTableName
    '
    m_intObjectId = intObjectId
    m_dtmCreatedDate = dtmCreatedDate
    '
    Select Case Trim(strTableType).ToUpper
      ' The type code is trimmed and upper-cased first, so " u" maps to TABLE; any code other than
      ' S, U or V leaves the field at its default value, SYSTEM.
      Case "S"
        m_enuTableType = TableTypeEnum.SYSTEM
      Case "U"
        m_enuTableType = TableTypeEnum.TABLE
      Case "V"
        m_enuTableType = TableTypeEnum.VIEW
    End Select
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

  Public ReadOnly Property TABLE_CATALOG() As String
    Get
      Return m_strTableCatalog
    End Get
  End Property

  Public ReadOnly Property TABLE_SCHEMA() As String
    Get
      Return m_strTableSchema
    End Get
  End Property

  Public ReadOnly Property TABLE_NAME() As String
    Get
      Return m_strTableName
    End Get
  End Property

  Public ReadOnly Property TABLE_TYPE() As TableTypeEnum
    Get
      Return m_enuTableType
    End Get
  End Property

  Public ReadOnly Property ID() As Integer
    Get
      Return m_intObjectId
    End Get
  End Property

  Public ReadOnly Property CreatedDate() As DateTime
    Get
      Return m_dtmCreatedDate
    End Get
  End Property

  Public ReadOnly Property Text() As String
    Get
      Dim strText As String = ""
      '
      'append database object name
      strText += "[" & m_strDatabaseName & "]"
      '
      'append table schema based on if it's provided
      If TABLE_SCHEMA = "" Then
        strText += ".."
      Else
        strText += ".[" & TABLE_SCHEMA & "]."
      End If
      '
      'append table name
      strText += "[" & TABLE_NAME & "]"
      '
      'return string to caller
      Return strText
    End Get
  End Property

  Public ReadOnly Property FileGroupName() As String
    Get
      ' Runs sp_objectfilegroup by object id inside the stored database with a 60 second timeout;
      ' a null result and any exception both yield an empty string, so callers cannot tell a
      ' failure from an object with no file group.
      Try
        Return SQLManageModule.IgnoreNullString(Server.Query.ExecuteScalar("EXEC [" & Replace(DatabaseName, "]", "]]") & "]..sp_objectfilegroup " & ID, 60, True, "", True, Nothing), "")
      Catch ex As Exception
        Return ""
      End Try
    End Get
  End Property

  Public ReadOnly Property SpaceUsed() As DatabaseObjectSpaceUsed
    Get
      ' Built once and then reused, so later reads do not query again; with no schema the bare
      ' table name is passed, otherwise "[schema].[table]" with each "]" doubled so the bracket
      ' quoting holds.
      If m_objSpaceUsed Is Nothing Then m_objSpaceUsed = New DatabaseObjectSpaceUsed(Server, DatabaseName, CStr(IIf(TABLE_SCHEMA = "", TABLE_NAME, "[" & Replace(TABLE_SCHEMA, "]", "]]") & "].[" & Replace(TABLE_NAME, "]", "]]") & "]")))
      Return m_objSpaceUsed
    End Get
  End Property

  Public Enum TableTypeEnum
    SYSTEM = 0
    TABLE = 1
    VIEW = 2
  End Enum

  Public Class DatabaseObjectSpaceUsed
    Private m_objServer As SQLServerBASE
    Private m_strDatabaseName As String
    Private m_strObjectName As String
    '
    Private m_intRowCount As Integer
    Private m_strDataSize As String

    ''' <summary>
    ''' The values are loaded here in the constructor, so creating the object already runs the
    ''' query.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServerBASE, ByVal strDatabaseName As String, ByVal strObjectName As String)
      m_objServer = objServer
      m_strDatabaseName = strDatabaseName
      m_strObjectName = strObjectName
      LoadValues()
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

    Private ReadOnly Property ObjectName() As String
      Get
        Return m_strObjectName
      End Get
    End Property

    Private Sub LoadValues()
      Try
        ' The object name goes into an N'' literal with quotes doubled, and only the first
        ' returned row is read. If no row comes back, RowCount stays 0 and Size stays Nothing,
        ' while any exception sets RowCount to 0 and Size to "0".
        Dim objDataRow As DataRow
        '
        For Each objDataRow In Server.Query.ExecuteDataSelect("EXEC [" & Replace(DatabaseName, "]", "]]") & "]..sp_spaceused N'" & Replace(ObjectName, "'", "''") & "'", 60, "", True, Nothing).Rows
          m_intRowCount = SQLManageModule.IgnoreNullInteger(objDataRow.Item("rows"), 0)
          m_strDataSize = SQLManageModule.IgnoreNullString(objDataRow.Item("data"), "")
          Exit For
        Next
      Catch ex As Exception
        m_intRowCount = 0
        m_strDataSize = CStr(0)
      End Try
    End Sub

    Public ReadOnly Property RowCount() As Integer
      Get
        Return m_intRowCount
      End Get
    End Property

    Public ReadOnly Property Size() As String
      Get
        Return m_strDataSize
      End Get
    End Property
  End Class
End Class
