Option Explicit On 

Imports System.ComponentModel

''' <summary>
''' Filled once in the constructor. To refresh it, build a new collection.
''' </summary>
Public Class LockCollection
    Inherits System.Collections.CollectionBase

#Region "Constructors"

    ''' <summary>
    ''' Initializes the LockCollection 
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServerBASE, ByVal strDatabaseName As String, ByVal intFilterMode As Integer, ByVal intFilterType As Integer, ByVal bolFilterBlocking As Boolean, ByVal intFilterWait As Integer, ByVal intFilterLimit As Integer)
        ' Server and database name must be assigned before CreateCollection, which reads both.
        m_objServer = objServer
        m_strDatabaseName = strDatabaseName

        ' The query runs once, here. Any exception from building or running it leaves the
        ' constructor, so no instance is returned. Otherwise the object is always filled, possibly
        ' with zero rows.
        CreateCollection(intFilterMode, intFilterType, bolFilterBlocking, intFilterWait, intFilterLimit)
    End Sub

#End Region

#Region "Private variables"

    ''' <summary>
    ''' Both fields are set only in the constructor and are read through the private properties
    ''' below. Nothing outside the class can change them after construction.
    ''' </summary>
    Private m_objServer As SQLServerBASE
    Private m_strDatabaseName As String
#End Region

#Region "Properties"

    ''' <summary>
    ''' Retrieve the server on which the current action is being performed on
    ''' </summary>
    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property
    ''' <summary>
    ''' An empty value selects the all-databases query in CreateCollection. Any other value is
    ''' embedded, escaped, into the per-database query.
    ''' </summary>
    Private ReadOnly Property DatabaseName() As String
        Get
            Return m_strDatabaseName
        End Get
    End Property
#End Region

#Region "Methods"

    ''' <summary>
    ''' Filters: mode, type and wait are applied only when greater than -1. Limit is applied
    ''' only when greater than 0, and 50 gives " TOP 50 ". Blocking keeps only sessions with a
    ''' non-zero blocker.
    ''' </summary>
    Private Sub CreateCollection(ByVal intFilterMode As Integer, ByVal intFilterType As Integer, ByVal bolFilterBlocking As Boolean, ByVal intFilterWait As Integer, ByVal intFilterLimit As Integer)
        ' Each branch of the If below replaces this value entirely and then appends the optional
        ' filters.
        Dim strSQL As String = ""
        ' Stays empty when no limit is requested, so the SELECT list starts directly with the
        ' columns.
        Dim strLimit As String = ""
        ' Zero and negative values both mean no limit. For example, -5 produces no TOP clause.
        If intFilterLimit > 0 Then
            strLimit = " TOP " & intFilterLimit.ToString & " "
        End If

        ' An empty name lists every database without object or index names. The Lock objects
        ' then fetch names lazily from their own database.
        If DatabaseName = "" Then
            ' The base WHERE ends with the @@SPID test and no trailing AND. This lets every
            ' optional filter below start with "AND". Excluding @@SPID drops the locks held by the
            ' session running this query. The INNER JOINs drop any lock whose dbid or spid has no
            ' row in sysdatabases or sysprocesses.
            strSQL = "SELECT " + vbNewLine + _
                strLimit & "dbs.[name] AS [lock_database], " + vbNewLine + _
                "loc.rsc_indid, " + vbNewLine + _
                "loc.rsc_objid, " + vbNewLine + _
                "loc.rsc_type, " + vbNewLine + _
                "loc.req_mode, " + vbNewLine + _
                "loc.req_status, " + vbNewLine + _
                "loc.req_ownertype, " + vbNewLine + _
                "loc.req_spid, " + vbNewLine + _
                "prc.blocked, " + vbNewLine + _
                "prc.waittime, " + vbNewLine + _
                "prc.hostname, " + vbNewLine + _
                "prc.program_name, " + vbNewLine + _
                "prc.loginame " + vbNewLine + _
                "FROM " + vbNewLine + _
                "master..syslockinfo loc " + vbNewLine + _
                "INNER JOIN " + vbNewLine + _
                "master..sysdatabases dbs " + vbNewLine + _
                vbTab + "ON loc.rsc_dbid = dbs.dbid " + vbNewLine + _
                "INNER JOIN " + vbNewLine + _
                "master..sysprocesses prc " + vbNewLine + _
                vbTab + "ON loc.req_spid = prc.spid " + vbNewLine + _
                "WHERE " + vbNewLine + _
                "loc.req_spid != @@SPID " + vbNewLine + _
                ""

            If intFilterMode > -1 Then
                ' The filter values are Integers, so only their digits are concatenated into
                ' the text.
                strSQL += "AND loc.req_mode = " & intFilterMode & " " + vbNewLine
            End If

            ' With intFilterType = 3 this appends "AND loc.rsc_type = 3". As with mode and wait,
            ' -1 or below skips the filter, while 0 is a real value and is applied.
            If intFilterType > -1 Then
                strSQL += "AND loc.rsc_type = " & intFilterType & " " + vbNewLine
            End If

            ' Passing False adds nothing, so blocked and unblocked sessions are both returned.
            If bolFilterBlocking = True Then
                strSQL += "AND prc.blocked > 0 " + vbNewLine
            End If

            ' The comparison is inclusive. For example, a wait filter of 1000 keeps rows whose
            ' waittime is 1000 or more. A value of 0 still adds the clause, which drops rows where
            ' waittime is NULL.
            If intFilterWait > -1 Then
                strSQL += "AND prc.waittime >= " & intFilterWait & " " + vbNewLine
            End If

            ' Rows with a blocker sort first, because blocked holds the blocking spid and 0
            ' means none.
            strSQL += "ORDER BY " + vbNewLine + _
                "prc.blocked DESC, " + vbNewLine + _
                "loc.req_mode ASC, " + vbNewLine + _
                "dbs.[name] ASC"

            ' NULL columns fall back to 0, "" or the enum defaults, so a sparse row never
            ' throws during the cast.
            For Each objRow As DataRow In Server.Query.ExecuteDataSelect(strSQL).Rows
                ' Each default is an enum member, and the result is cast back to the enum type.
                ' CType does not check that an integer matches a defined member, so codes outside
                ' the enum are stored as their raw number instead of throwing. This overload
                ' receives no object or index names.
                Add(IgnoreNullString(objRow("lock_database"), ""), _
                    IgnoreNullInteger(objRow("rsc_indid"), 0), _
                    IgnoreNullInteger(objRow("rsc_objid"), 0), _
                    CType(IgnoreNullInteger(objRow("rsc_type"), Lock.LockTypeEnum.NULL), Lock.LockTypeEnum), _
                    CType(IgnoreNullInteger(objRow("req_mode"), Lock.LockModeEnum.NULL), Lock.LockModeEnum), _
                    CType(IgnoreNullInteger(objRow("req_status"), Lock.LockStatusEnum.Granted), Lock.LockStatusEnum), _
                    CType(IgnoreNullInteger(objRow("req_ownertype"), Lock.LockOwnerTypeEnum.Transaction), Lock.LockOwnerTypeEnum), _
                    IgnoreNullInteger(objRow("req_spid"), 0), _
                    IgnoreNullInteger(objRow("blocked"), 0), _
                    IgnoreNullInteger(objRow("waittime"), 0), _
                    IgnoreNullString(objRow("hostname"), ""), _
                    IgnoreNullString(objRow("program_name"), ""), _
                    IgnoreNullString(objRow("loginame"), ""))
            Next
        Else
            ' The database name is escaped twice: "]" is doubled for the bracketed identifier,
            ' and "'" is doubled for the N'...' literal. For example, a'b becomes N'a''b'.
            strSQL = "SELECT " & strLimit & vbNewLine + _
                "dbs.[name] AS [lock_database], " + vbNewLine + _
                "obj.[name] AS [lock_object], " + vbNewLine + _
                "ind.[name] AS [lock_index], " + vbNewLine + _
                "loc.rsc_indid, " + vbNewLine + _
                "loc.rsc_objid, " + vbNewLine + _
                "loc.rsc_type, " + vbNewLine + _
                "loc.req_mode, " + vbNewLine + _
                "loc.req_status, " + vbNewLine + _
                "loc.req_ownertype, " + vbNewLine + _
                "loc.req_spid, " + vbNewLine + _
                "prc.blocked, " + vbNewLine + _
                "prc.waittime, " + vbNewLine + _
                "prc.hostname, " + vbNewLine + _
                "prc.program_name, " + vbNewLine + _
                "prc.loginame " + vbNewLine + _
                "FROM " + vbNewLine + _
                "master..syslockinfo loc " + vbNewLine + _
                "INNER JOIN " + vbNewLine + _
                "master..sysdatabases dbs " + vbNewLine + _
                vbTab + "ON loc.rsc_dbid = dbs.dbid " + vbNewLine + _
                "INNER JOIN " + vbNewLine + _
                "master..sysprocesses prc " + vbNewLine + _
                vbTab + "ON loc.req_spid = prc.spid " + vbNewLine + _
                "LEFT OUTER JOIN " + vbNewLine + _
                "[" & Replace(DatabaseName, "]", "]]") & "]..sysobjects obj " + vbNewLine + _
                vbTab + "ON loc.rsc_objid = obj.[id] " + vbNewLine + _
                "LEFT OUTER JOIN " + vbNewLine + _
                "[" & Replace(DatabaseName, "]", "]]") & "]..sysindexes ind " + vbNewLine + _
                vbTab + "ON loc.rsc_indid = ind.[indid] " + vbNewLine + _
                "   AND loc.rsc_objid = ind.[id] " + vbNewLine + _
                "WHERE " + vbNewLine + _
                "loc.req_spid != @@SPID AND " + vbNewLine + _
                "dbs.[name] = N'" & Replace(DatabaseName, "'", "''") & "' " + vbNewLine + _
                ""

            ' These filters repeat the all-databases branch exactly and join the name condition
            ' with AND. A filter changed in one branch must be changed in the other, or the two
            ' modes will disagree.
            If intFilterMode > -1 Then
                strSQL += "AND loc.req_mode = " & intFilterMode & " " + vbNewLine
            End If

            If intFilterType > -1 Then
                strSQL += "AND loc.rsc_type = " & intFilterType & " " + vbNewLine
            End If

            ' The blocking test is on the requesting process, not on the lock itself. So every
            ' lock held by a blocked session is kept, including locks it has already been granted.
            If bolFilterBlocking = True Then
                strSQL += "AND prc.blocked > 0 " + vbNewLine
            End If

            ' Same inclusive, -1-disables rule as the all-databases branch.
            If intFilterWait > -1 Then
                strSQL += "AND prc.waittime >= " & intFilterWait & " " + vbNewLine
            End If

            ' Object and index names break ties after mode and database. They come from LEFT OUTER
            ' JOINs, so rows without a match have NULL names, and SQL Server sorts these first in
            ' ascending order.
            strSQL += "ORDER BY " + vbNewLine + _
                "prc.blocked DESC, " + vbNewLine + _
                "loc.req_mode ASC, " + vbNewLine + _
                "dbs.[name] ASC, " + vbNewLine + _
                "obj.[name] ASC, " + vbNewLine + _
                "ind.[name] ASC"

            ' Names already come from the join here, so the overload that marks them as cached
            ' is used.
            For Each objRow As DataRow In Server.Query.ExecuteDataSelect(strSQL).Rows
                ' lock_index and lock_object are NULL when the LEFT OUTER JOINs find no match, and
                ' become "" here. The index name is passed before the object name, matching the
                ' parameter order of the 15-argument overload. Swapping them would put each name
                ' in the other's field.
                Add(IgnoreNullString(objRow("lock_database"), ""), _
                    IgnoreNullInteger(objRow("rsc_indid"), 0), _
                    IgnoreNullInteger(objRow("rsc_objid"), 0), _
                    CType(IgnoreNullInteger(objRow("rsc_type"), Lock.LockTypeEnum.NULL), Lock.LockTypeEnum), _
                    CType(IgnoreNullInteger(objRow("req_mode"), Lock.LockModeEnum.NULL), Lock.LockModeEnum), _
                    CType(IgnoreNullInteger(objRow("req_status"), Lock.LockStatusEnum.Granted), Lock.LockStatusEnum), _
                    CType(IgnoreNullInteger(objRow("req_ownertype"), Lock.LockOwnerTypeEnum.Transaction), Lock.LockOwnerTypeEnum), _
                    IgnoreNullInteger(objRow("req_spid"), 0), _
                    IgnoreNullInteger(objRow("blocked"), 0), _
                    IgnoreNullInteger(objRow("waittime"), 0), _
                    IgnoreNullString(objRow("hostname"), ""), _
                    IgnoreNullString(objRow("program_name"), ""), _
                    IgnoreNullString(objRow("loginame"), ""), _
                    IgnoreNullString(objRow("lock_index"), ""), _
                    IgnoreNullString(objRow("lock_object"), ""))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Both overloads pass the collection's server to every Lock, so the kill and name lookups
    ''' run on the same server that produced the list.
    ''' </summary>
    Private Sub Add _
    ( _
        ByVal strDatabaseName As String, _
        ByVal intIndexId As Integer, _
        ByVal intObjectId As Integer, _
        ByVal enuLockType As Lock.LockTypeEnum, _
        ByVal enuLockMode As Lock.LockModeEnum, _
        ByVal enuLockStatus As Lock.LockStatusEnum, _
        ByVal enuLockOwnerType As Lock.LockOwnerTypeEnum, _
        ByVal intSpid As Integer, _
        ByVal intBlockingProcessId As Integer, _
        ByVal intWaitTime As Integer, _
        ByVal strHostName As String, _
        ByVal strProgramName As String, _
        ByVal strLoginName As String, _
        ByVal strIndexName As String, _
        ByVal strObjectName As String _
    )
        ' List goes through the CollectionBase IList, so its OnInsert and OnValidate hooks run for
        ' each Lock. Because Add is private, the contents are fixed once the constructor returns.
        Me.List.Add(New Lock(Server, strDatabaseName, intIndexId, intObjectId, enuLockType, enuLockMode, enuLockStatus, enuLockOwnerType, intSpid, intBlockingProcessId, intWaitTime, strHostName, strProgramName, strLoginName, strIndexName, strObjectName))
    End Sub

    ''' <summary>
    ''' Used only by the all-databases branch. It omits the two name parameters and calls the
    ''' shorter Lock constructor.
    ''' </summary>
    Private Sub Add _
    ( _
        ByVal strDatabaseName As String, _
        ByVal intIndexId As Integer, _
        ByVal intObjectId As Integer, _
        ByVal enuLockType As Lock.LockTypeEnum, _
        ByVal enuLockMode As Lock.LockModeEnum, _
        ByVal enuLockStatus As Lock.LockStatusEnum, _
        ByVal enuLockOwnerType As Lock.LockOwnerTypeEnum, _
        ByVal intSpid As Integer, _
        ByVal intBlockingProcessId As Integer, _
        ByVal intWaitTime As Integer, _
        ByVal strHostName As String, _
        ByVal strProgramName As String, _
        ByVal strLoginName As String _
    )
        ' Same target list and server as the overload above. Only the Lock constructor differs,
        ' since no index or object names are passed.
        Me.List.Add(New Lock(Server, strDatabaseName, intIndexId, intObjectId, enuLockType, enuLockMode, enuLockStatus, enuLockOwnerType, intSpid, intBlockingProcessId, intWaitTime, strHostName, strProgramName, strLoginName))
    End Sub

#End Region

End Class
