Option Explicit On 

Imports System.ComponentModel

''' <summary>
''' One row of the server lock list, built from a syslockinfo and sysprocesses join. IndexName,
''' ObjectName, LastCommand and BlockingLastCommand query the server when read, so each read can
''' cost a round trip.
''' </summary>
Public Class Lock

#Region "Constructors"

    ''' <summary>
    ''' Used when the list query already joined the object and index names for a single
    ''' database.
    ''' </summary>
    Public Sub New _
    ( _
        ByRef objServer As SQLServerBASE, _
        ByVal strDatabaseName As String, _
        ByVal intIndexId As Integer, _
        ByVal intObjectId As Integer, _
        ByVal enuLockType As LockTypeEnum, _
        ByVal enuLockMode As LockModeEnum, _
        ByVal enuLockStatus As LockStatusEnum, _
        ByVal enuLockOwnerType As LockOwnerTypeEnum, _
        ByVal intSpid As Integer, _
        ByVal intBlockingProcessId As Integer, _
        ByVal intWaitTime As Integer, _
        ByVal strHostName As String, _
        ByVal strProgramName As String, _
        ByVal strLoginName As String, _
        ByVal strIndexName As String, _
        ByVal strObjectName As String _
    )
        ' The chained constructor resets both cache flags to False, so they must be set after
        ' this call, not before.
        Me.New(objServer, strDatabaseName, intIndexId, intObjectId, enuLockType, enuLockMode, enuLockStatus, enuLockOwnerType, intSpid, intBlockingProcessId, intWaitTime, strHostName, strProgramName, strLoginName)
        m_strIndexName = strIndexName
        m_strObjectName = strObjectName

        ' With both flags True, IndexName and ObjectName never run their lookup queries for
        ' this instance.
        m_bolIndexNameCache = True
        m_bolObjectNameCache = True
    End Sub

    ''' <summary>
    ''' Used for the all-databases list, where names are not joined. IndexName and ObjectName
    ''' look them up on first read.
    ''' </summary>
    Public Sub New _
    ( _
        ByRef objServer As SQLServerBASE, _
        ByVal strDatabaseName As String, _
        ByVal intIndexId As Integer, _
        ByVal intObjectId As Integer, _
        ByVal enuLockType As LockTypeEnum, _
        ByVal enuLockMode As LockModeEnum, _
        ByVal enuLockStatus As LockStatusEnum, _
        ByVal enuLockOwnerType As LockOwnerTypeEnum, _
        ByVal intSpid As Integer, _
        ByVal intBlockingProcessId As Integer, _
        ByVal intWaitTime As Integer, _
        ByVal strHostName As String, _
        ByVal strProgramName As String, _
        ByVal strLoginName As String _
    )
        m_bolIndexNameCache = False
        m_bolObjectNameCache = False

        m_objServer = objServer
        m_strDatabaseName = strDatabaseName
        m_intIndexId = intIndexId
        m_intObjectId = intObjectId
        m_enuLockType = enuLockType
        m_enuLockMode = enuLockMode
        m_enuLockStatus = enuLockStatus
        m_enuLockOwnerType = enuLockOwnerType
        m_intSpid = intSpid
        m_intBlockingProcessId = intBlockingProcessId
        m_intWaitTime = intWaitTime
        m_strHostName = strHostName
        m_strProgramName = strProgramName
        m_strLoginName = strLoginName

        m_bolIndexNameCache = False
        m_bolObjectNameCache = False
    End Sub

#End Region

#Region "Private variables"

    Private m_objServer As SQLServerBASE
    Private m_strDatabaseName As String
    Private m_intIndexId As Integer
    Private m_intObjectId As Integer
    Private m_enuLockType As LockTypeEnum
    'Type 	Description
    'DB 	    Database lock.
    'FIL 	    File lock.
    'IDX 	    Index lock.
    'PAG 	    8-kilobyte (KB) page lock.
    'TAB 	    Table lock.
    Private m_enuLockMode As LockModeEnum
    'Mode 	Description
    'NULL 	No access is granted to the resource. Serves as a placeholder.
    'Sch-S 	Schema stability. Ensures that a schema element, such as a table or index, is not dropped while any session holds a schema stability lock on the schema element.
    'Sch-M 	Schema modification. Must be held by any session that wants to change the schema of the specified resource. Ensures that no other sessions are referencing the indicated object.
    'S 	    Shared. The holding session is granted shared access to the resource.
    'U 	    Update. Indicates an update lock acquired on resources that may eventually be updated. It is used to prevent a common form of deadlock that occurs when multiple sessions lock resources for potential update at a later time.
    'X 	    Exclusive. The holding session is granted exclusive access to the resource.
    'IS 	Intent Shared. Indicates the intention to place S locks on some subordinate resource in the lock hierarchy.
    'IU 	Intent Update. Indicates the intention to place U locks on some subordinate resource in the lock hierarchy.
    'IX 	Intent Exclusive. Indicates the intention to place X locks on some subordinate resource in the lock hierarchy.
    'SIU 	Shared Intent Update. Indicates shared access to a resource with the intent of acquiring update locks on subordinate resources in the lock hierarchy.
    'SIX 	Shared Intent Exclusive. Indicates shared access to a resource with the intent of acquiring exclusive locks on subordinate resources in the lock hierarchy.
    'UIX 	Update Intent Exclusive. Indicates an update lock hold on a resource with the intent of acquiring exclusive locks on subordinate resources in the lock hierarchy.
    'BU 	Used by bulk operations.
    'RangeS_S 	Shared Key-Range and Shared Resource lock. Indicates serializable range scan.
    'RangeS_U 	Shared Key-Range and Update Resource lock. Indicates serializable update scan.
    'RangeI_N 	Insert Key-Range and Null Resource lock. Used to test ranges before inserting a new key into an index.
    'RangeI_S 	Key-Range Conversion lock, created by an overlap of RangeI_N and S locks.
    'RangeI_U 	Key-Range Conversion lock, created by an overlap of RangeI_N and U locks.
    'RangeI_X 	Key-Range Conversion lock, created by an overlap of RangeI_N and X locks.
    'RangeX_S 	Key-Range Conversion lock, created by an overlap of RangeI_N and RangeS_S. locks.
    'RangeX_U 	Key-Range Conversion lock, created by an overlap of RangeI_N and RangeS_U locks.
    'RangeX_X 	Exclusive Key-Range and Exclusive Resource lock. This is a conversion lock used when updating a key in a range.
    Private m_enuLockStatus As LockStatusEnum
    'Status 	Description
    'GRANT 	Indicates that the lock has been granted to the requestor.
    'CONVERT 	Indicates that the requestor is being granted the lock (the lock status is moving to GRANT), but the requestor had to wait on another lock to be released before the final request can be granted. The existing lock on the resource was held in a less restrictive lock mode, prompting the lock conversion activity.
    'WAIT 	Indicates that the requestor is waiting for the lock.
    Private m_enuLockOwnerType As LockOwnerTypeEnum
    Private m_intSpid As Integer
    Private m_intBlockingProcessId As Integer
    Private m_intWaitTime As Integer
    Private m_strHostName As String
    Private m_strProgramName As String
    Private m_strLoginName As String

#End Region

#Region "Properties"

    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    ''' <summary>
    ''' VB Trim turns Nothing into "", so callers get a string even when no name was supplied.
    ''' </summary>
    Public ReadOnly Property DatabaseName() As String
        Get
            Return Trim(m_strDatabaseName)
        End Get
    End Property

    Public ReadOnly Property IndexId() As Integer
        Get
            Return m_intIndexId
        End Get
    End Property

    Public ReadOnly Property ObjectId() As Integer
        Get
            Return m_intObjectId
        End Get
    End Property

    Public ReadOnly Property LockType() As LockTypeEnum
        Get
            Return m_enuLockType
        End Get
    End Property

    Public ReadOnly Property LockMode() As LockModeEnum
        Get
            Return m_enuLockMode
        End Get
    End Property

    Public ReadOnly Property LockStatus() As LockStatusEnum
        Get
            Return m_enuLockStatus
        End Get
    End Property

    Public ReadOnly Property LockOwnerType() As LockOwnerTypeEnum
        Get
            Return m_enuLockOwnerType
        End Get
    End Property

    Public ReadOnly Property SPID() As Integer
        Get
            Return m_intSpid
        End Get
    End Property

    Public ReadOnly Property BlockingProcessId() As Integer
        Get
            Return m_intBlockingProcessId
        End Get
    End Property

    ''' <summary>
    ''' Runs a new query on every read; nothing is cached because the blocker's input buffer
    ''' changes over time.
    ''' </summary>
    Public ReadOnly Property BlockingLastCommand() As String
        Get
            Try
                ' A blocked value of 0 means no blocker, so there is no session to ask about.
                If BlockingProcessId = 0 Then
                    Return ""
                End If

                Dim strSQL As String = ""
                ' DBCC INPUTBUFFER returns a result set rather than a scalar. INSERT ... EXEC
                ' captures it in a temp table so one column can be selected, and the table is
                ' dropped in the same batch.
                strSQL = "CREATE TABLE #tblBuffer ( " + vbNewLine + _
                        " [EventType] NVARCHAR(80), " + vbNewLine + _
                        " [Parameters] INT, " + vbNewLine + _
                        " [EventInfo] NVARCHAR(1024) " + vbNewLine + _
                        ") " + vbNewLine + _
                        "INSERT INTO #tblBuffer EXEC master..sp_executesql N'DBCC INPUTBUFFER (" & BlockingProcessId & ")' " + vbNewLine + _
                        "SELECT TOP 1 [EventInfo] FROM #tblBuffer " + vbNewLine + _
                        "DROP TABLE #tblBuffer"

                ' A NULL result becomes "", and the text is trimmed.
                Return Trim(IgnoreNullString(Server.Query.ExecuteScalar(strSQL), ""))

            Catch ex As Exception
                ' Any failure, such as a session that ended since the list was read or missing
                ' permission, yields "" instead of an exception.
                Return ""
            End Try
        End Get
    End Property

    Public ReadOnly Property WaitTime() As Integer
        Get
            Return m_intWaitTime
        End Get
    End Property

    Public ReadOnly Property HostName() As String
        Get
            Return Trim(m_strHostName)
        End Get
    End Property

    Public ReadOnly Property ProgramName() As String
        Get
            Return Trim(m_strProgramName)
        End Get
    End Property

    Public ReadOnly Property LoginName() As String
        Get
            Return Trim(m_strLoginName)
        End Get
    End Property

    ''' <summary>
    ''' Set True only after a non-empty name is found. An empty result or a failed query leaves
    ''' it False, so the next read queries again.
    ''' </summary>
    Private m_bolIndexNameCache As Boolean
    Private m_strIndexName As String
    Public ReadOnly Property IndexName() As String
        Get
            If m_bolIndexNameCache = False Then
                Try
                    ' A "]" in the database name is doubled to stay inside the bracketed
                    ' identifier. For example, a]b becomes [a]]b]. The index is matched on
                    ' both object id and index id, because index ids repeat across tables.
                    m_strIndexName = IgnoreNullString(Server.Query.ExecuteScalar("SELECT TOP 1 [name] FROM [" & Replace(DatabaseName, "]", "]]") & "]..[sysindexes] WHERE [id] = " & ObjectId & " AND [indid] = " & IndexId), "")
                    ' An empty name is not cached, so a missing row is retried on every read.
                    If m_strIndexName <> "" Then
                        m_bolIndexNameCache = True
                    End If
                Catch ex As Exception
                    m_bolIndexNameCache = False
                End Try
            End If
            Return Trim(m_strIndexName)
        End Get
    End Property

    Private m_bolObjectNameCache As Boolean
    Private m_strObjectName As String
    Public ReadOnly Property ObjectName() As String
        Get
            If Not m_bolObjectNameCache Then
                Try
                    ' Same caching rule as IndexName: only a non-empty object name is kept.
                    m_strObjectName = IgnoreNullString(Server.Query.ExecuteScalar("SELECT TOP 1 [name] FROM [" & Replace(DatabaseName, "]", "]]") & "]..[sysobjects] WHERE [id] = " & ObjectId), "")
                    If m_strObjectName <> "" Then
                        m_bolObjectNameCache = True
                    End If
                Catch ex As Exception
                    m_bolObjectNameCache = False
                End Try
            End If
            Return Trim(m_strObjectName)
        End Get
    End Property

    ''' <summary>
    ''' Same input-buffer query as BlockingLastCommand, but for the session that owns this lock.
    ''' It also runs on every read.
    ''' </summary>
    Public ReadOnly Property LastCommand() As String
        Get
            Try
                Dim strSQL As String = ""
                strSQL = "CREATE TABLE #tblBuffer ( " + vbNewLine + _
                        " [EventType] NVARCHAR(80), " + vbNewLine + _
                        " [Parameters] INT, " + vbNewLine + _
                        " [EventInfo] NVARCHAR(1024) " + vbNewLine + _
                        ") " + vbNewLine + _
                        "INSERT INTO #tblBuffer EXEC master..sp_executesql N'DBCC INPUTBUFFER (" & SPID & ")' " + vbNewLine + _
                        "SELECT TOP 1 [EventInfo] FROM #tblBuffer " + vbNewLine + _
                        "DROP TABLE #tblBuffer"

                Return Trim(IgnoreNullString(Server.Query.ExecuteScalar(strSQL), ""))
            Catch ex As Exception
                ' Failures return "" rather than throwing, so listing many locks does not stop
                ' on one bad session.
                Return ""
            End Try
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Ends the whole owning session, not just this lock.
    ''' </summary>
    Public Sub Kill()
        ' The DatabaseController privilege check runs before the kill call, so the kill is
        ' reached only after that check has run.
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.DatabaseController, True)

        Server.KillProcessSecure(SPID)
    End Sub

#End Region

#Region "Enumerations"

    ''' <summary>
    ''' Values are cast straight from syslockinfo.rsc_type, so the numbers must match the
    ''' integers the server returns. A value with no member casts without error and keeps its
    ''' raw number.
    ''' </summary>
    Public Enum LockTypeEnum
        [NULL] = 1
        [Database] = 2
        [File] = 3
        [Index] = 4
        [Table] = 5
        [Page] = 6
        [Key] = 7
        [Extent] = 8
        [RowID] = 9
        [Application] = 10
    End Enum

    ''' <summary>
    ''' No explicit values: members number from 0 in declaration order, so NULL = 0, S = 3 and
    ''' RangeX_X = 21. req_mode is cast directly, so inserting or reordering members changes the
    ''' mapping. The Description text can be read through reflection for display.
    ''' </summary>
    Public Enum LockModeEnum
        <Description("No access is granted to the resource. Serves as a placeholder.")> _
        [NULL]
        <Description("Schema stability. Ensures that a schema element, such as a table or index, is not dropped while any session holds a schema stability lock on the schema element.")> _
        [Sch_S]
        <Description("Schema modification. Must be held by any session that wants to change the schema of the specified resource. Ensures that no other sessions are referencing the indicated object.")> _
        [Sch_M]
        <Description("Shared. The holding session is granted shared access to the resource.")> _
        [S]
        <Description("Update.  Indicates an update lock acquired on resources that may eventually be updated. It is used to prevent a common form of deadlock that occurs when multiple sessions lock resources for potential update at a later time.")> _
        [U]
        <Description("Exclusive. The holding session is granted exclusive access to the resource.")> _
        [X]
        <Description("Intent Shared. Indicates the intention to place S locks on some subordinate resource in the lock hierarchy.")> _
        [IS]
        <Description("Intent Update. Indicates the intention to place U locks on some subordinate resource in the lock hierarchy.")> _
        [IU]
        <Description("Intent Exclusive. Indicates the intention to place X locks on some subordinate resource in the lock hierarchy.")> _
        [IX]
        <Description("Shared Intent Update. Indicates shared access to a resource with the intent of acquiring update locks on subordinate resources in the lock hierarchy.")> _
        [SIU]
        <Description("Shared Intent Exclusive. Indicates shared access to a resource with the intent of acquiring exclusive locks on subordinate resources in the lock hierarchy.")> _
        [SIX]
        <Description("Update Intent Exclusive. Indicates an update lock hold on a resource with the intent of acquiring exclusive locks on subordinate resources in the lock hierarchy.")> _
        [UIX]
        <Description("Used by bulk operations.")> _
        [BU]
        <Description("Shared Key-Range and Shared Resource lock. Indicates serializable range scan.")> _
        [RangeS_S]
        <Description("Shared Key-Range and Update Resource lock. Indicates serializable update scan.")> _
        [RangeS_U]
        <Description("Insert Key-Range and Null Resource lock. Used to test ranges before inserting a new key into an index.")> _
        [RangeI_N]
        <Description("Key-Range Conversion lock, created by an overlap of RangeI_N and S locks.")> _
        [RangeI_S]
        <Description("Key-Range Conversion lock, created by an overlap of RangeI_N and U locks.")> _
        [RangeI_U]
        <Description("Key-Range Conversion lock, created by an overlap of RangeI_N and X locks.")> _
        [RangeI_X]
        <Description("Key-Range Conversion lock, created by an overlap of RangeI_N and RangeS_S. locks.")> _
        [RangeX_S]
        <Description("Key-Range Conversion lock, created by an overlap of RangeI_N and RangeS_U locks.")> _
        [RangeX_U]
        <Description("Exclusive Key-Range and Exclusive Resource lock. This is a conversion lock used when updating a key in a range.")> _
        [RangeX_X]
    End Enum

    ''' <summary>
    ''' Cast from syslockinfo.req_status; a NULL column maps to Granted.
    ''' </summary>
    Public Enum LockStatusEnum
        Granted = 1
        Converting = 2
        Waiting = 3
    End Enum

    ''' <summary>
    ''' Cast from syslockinfo.req_ownertype; a NULL column maps to Transaction.
    ''' </summary>
    Public Enum LockOwnerTypeEnum
        Transaction = 1
        Cursor = 2
        Session = 3
        ExSession = 4
    End Enum

#End Region

End Class
