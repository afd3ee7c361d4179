' Wraps one index of a table, built by IndexCollection, and reports its fragmentation and page
' figures and runs maintenance on it. The four statistics properties share one lazily filled
' cache: the first read runs DBCC SHOWCONTIG, and later reads return the stored numbers. Defrag
' and Rebuild check the caller's privilege on the server object first, run the DBCC command, then
' write an audit entry.
Option Explicit On 
Option Strict On

Public Class Index
  Private m_objServer As SQLServerBASE
  Private m_strDatabaseName As String
  '
  Private m_strTableName As String
  Private m_strIndexName As String
  Private m_intIndexId As Integer
  Private m_intIndexFillFactor As Integer
  Private m_strTableSchema As String
  '
  Private m_sinScanDensity As Single
  Private m_intPages As Integer
  Private m_sinLogicalFragmentation As Single
  Private m_sinExtentFragmentation As Single
  '
  Private m_bolShowContigRunFlag As Boolean

  Public Sub New(ByRef objServer As SQLServerBASE, _
                 ByVal strDatabaseName As String, _
                 ByVal strTableName As String, _
                 ByVal strIndexName As String, _
                 ByVal intIndexId As Integer, _
                 ByVal intIndexFillFactor As Integer, _
                 ByVal strTableSchema As String)
    m_objServer = objServer
    m_strDatabaseName = strDatabaseName
    '
    m_strTableName = strTableName
    m_strIndexName = strIndexName
    m_intIndexId = intIndexId
    m_intIndexFillFactor = intIndexFillFactor
    m_strTableSchema = strTableSchema
    '
    m_bolShowContigRunFlag = False
  End Sub

  ''' <summary>
  ''' Returns an instance of the SQLServer object
  ''' </summary>
  Protected Overridable ReadOnly Property Server() As SQLServerBASE
    Get
      Return m_objServer
    End Get
  End Property

  Public ReadOnly Property ServerName() As String
    Get
      Return Server.Name
    End Get
  End Property

  Public ReadOnly Property DatabaseName() As String
    Get
      Return m_strDatabaseName
    End Get
  End Property

  Public ReadOnly Property TableName() As String
    Get
      Return m_strTableName
    End Get
  End Property

  Public ReadOnly Property IndexName() As String
    Get
      Return m_strIndexName
    End Get
  End Property

  Public ReadOnly Property IndexId() As Integer
    Get
      Return m_intIndexId
    End Get
  End Property

  ''' <summary>
  ''' Index id 1 is the clustered index in the sysindexes numbering the collection reads; every
  ''' other id counts as nonclustered.
  ''' </summary>
  Public ReadOnly Property IsClustered() As Boolean
    Get
      If IndexId = 1 Then Return True
      Return False
    End Get
  End Property

  Public ReadOnly Property IndexFillFactor() As Integer
    Get
      Return m_intIndexFillFactor
    End Get
  End Property

  Public ReadOnly Property TableSchema() As String
    Get
      Return m_strTableSchema
    End Get
  End Property

  ''' <summary>
  ''' Once the flag is set, this does nothing. The flag is set after the first row is read and also
  ''' in the error path, where every figure becomes -1; nulls also map to -1. If the command returns
  ''' no rows the flag stays False, so the next property read tries again, and until then the
  ''' figures read 0.
  ''' </summary>
  Private Sub VerifyShowContigInfo()
    If m_bolShowContigRunFlag = False Then
      Try
        ' Schema and table names are bracket-quoted with "]" doubled and then quote-doubled for
        ' the N'' literal, so a table named O'Brien becomes N'[dbo].[O''Brien]'; the query runs in
        ' the index's database with a 60 second timeout.
        Dim objDBRow As DataRow
        '
        For Each objDBRow In Server.Query.ExecuteDataSelect("DBCC SHOWCONTIG (N'[" & Replace(Replace(TableSchema, "]", "]]"), "'", "''") & "].[" & Replace(Replace(TableName, "]", "]]"), "'", "''") & "]', " & IndexId & ") WITH TABLERESULTS", 60, DatabaseName, True, Nothing).Rows
          m_sinScanDensity = SQLManageModule.IgnoreNullSingle(objDBRow.Item("ScanDensity"), -1)
          m_intPages = SQLManageModule.IgnoreNullInteger(objDBRow.Item("Pages"), -1)
          m_sinLogicalFragmentation = SQLManageModule.IgnoreNullSingle(objDBRow.Item("LogicalFragmentation"), -1)
          m_sinExtentFragmentation = SQLManageModule.IgnoreNullSingle(objDBRow.Item("ExtentFragmentation"), -1)
          m_bolShowContigRunFlag = True
          Exit For
        Next
      Catch ex As Exception
        m_sinScanDensity = -1
        m_intPages = -1
        m_sinLogicalFragmentation = -1
        m_sinExtentFragmentation = -1
        m_bolShowContigRunFlag = True
      End Try
    End If
  End Sub

  Public ReadOnly Property ScanDensity() As Single
    Get
      VerifyShowContigInfo()
      Return m_sinScanDensity
    End Get
  End Property
  Public ReadOnly Property Pages() As Integer
    Get
      VerifyShowContigInfo()
      Return m_intPages
    End Get
  End Property
  Public ReadOnly Property LogicalFragmentation() As Single
    Get
      VerifyShowContigInfo()
      Return m_sinLogicalFragmentation
    End Get
  End Property
  Public ReadOnly Property ExtentFragmentation() As Single
    Get
      VerifyShowContigInfo()
      Return m_sinExtentFragmentation
    End Get
  End Property

  Public Sub Defrag()
    ' The privilege check runs before the command and the audit entry after it, so an entry is
    ' written only when ExecuteNonQuery returns without throwing. The database is named inside the
    ' command, so the execution database argument is empty, and the timeout is 6000.
    Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
    '
    Server.Query.ExecuteNonQuery("DBCC INDEXDEFRAG ([" & Replace(DatabaseName, "]", "]]") & "], N'[" & Replace(Replace(TableSchema, "]", "]]"), "'", "''") & "].[" & Replace(Replace(TableName, "]", "]]"), "'", "''") & "]', [" & Replace(Me.IndexName, "]", "]]") & "])", 6000, "", Nothing)
    Server.Audit("Database Optimization", "Database index was defragged", "Database index [" & Me.IndexName & "] on table [" & Me.TableName & "] was defragged", DatabaseName, IndexName)
  End Sub
  Public Sub Rebuild(ByVal intFillFactor As Integer)
    ' Same order as Defrag, but here the database, schema and table form one three-part name in an
    ' N'' literal, and the command also runs in the index's database; intFillFactor is written
    ' into the command as a plain number, so the server judges whether it is valid.
    Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)
    '
    Server.Query.ExecuteNonQuery("DBCC DBREINDEX (N'[" & Replace(Replace(DatabaseName, "]", "]]"), "'", "''") & "].[" & Replace(Replace(TableSchema, "]", "]]"), "'", "''") & "].[" & Replace(Replace(TableName, "]", "]]"), "'", "''") & "]', [" & Replace(Me.IndexName, "]", "]]") & "], " & intFillFactor & ")", 6000, DatabaseName, Nothing)
    Server.Audit("Database Optimization", "Database index was rebuilt", "Database index [" & Me.IndexName & "] on table [" & Me.TableName & "] was rebuilt", DatabaseName, IndexName)
  End Sub
End Class
