' Reads the file list of one named database when it is constructed. CreateCollection queries that
' database's sysfiles joined to sysfilegroups and runs the query through the server's Query
' object. Each row becomes a DatabaseFile in the inherited list. Add is private, so items come
' only from that single query in the constructor.
Imports System.Data.SqlClient

Public Class DatabaseFileCollection
    Inherits CollectionBase

#Region "Variables"

    Private m_objServer As SQLServerBASE
    Private m_strDatabaseName As String

#End Region

#Region "Init"

    Public Sub New( _
        ByRef objServer As SQLServerBASE, _
        ByVal strDatabaseName As String _
        )

        m_objServer = objServer
        m_strDatabaseName = strDatabaseName

        ' The query runs as soon as the object is built, so a failed query stops construction.
        CreateCollection()

    End Sub

#End Region

#Region "Properties"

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

#End Region

#Region "Functions"

    Private Sub CreateCollection()

        Dim strSql As String = ""
        Dim objRow As DataRow

        strSql &= "SELECT "
        strSql &= vbCrLf & "sf.[name], "
        strSql &= vbCrLf & "sf.[filename], "
        strSql &= vbCrLf & "sf.[size], "
        strSql &= vbCrLf & "grp.[groupname], "
        strSql &= vbCrLf & "sf.[groupid] "
        strSql &= vbCrLf & "FROM "
        ' The database name goes inside brackets and each ] in it is doubled, so ab]c becomes
        ' [ab]]c]. The two dots leave out the schema.
        strSql &= vbCrLf & "[" & Replace(DatabaseName, "]", "]]") & "]..sysfiles sf "
        ' An outer join keeps files that have no matching file group, such as log files. For those
        ' files, groupname comes back null.
        strSql &= vbCrLf & "LEFT OUTER JOIN "
        strSql &= vbCrLf & "[" & Replace(DatabaseName, "]", "]]") & "]..sysfilegroups grp "
        strSql &= vbCrLf & "ON sf.groupid = grp.groupid "
        strSql &= vbCrLf & "ORDER BY "
        strSql &= vbCrLf & "sf.[name]"

        ' The ORDER BY on logical name makes the list come back in that order.
        For Each objRow In Server.Query.ExecuteDataSelect(strSql, 60, "", True, Nothing).Rows

            ' Null columns become "" or 0. The size column counts 8 KB pages, so 128 pages give
            ' 128 * 8 * 1024 = 1,048,576 bytes.
            Add( _
                SQLManageModule.IgnoreNullString(objRow.Item("name"), ""), _
                SQLManageModule.IgnoreNullString(objRow.Item("filename"), ""), _
                SQLManageModule.IgnoreNullLong(objRow.Item("size"), 0) * 8 * 1024, _
                SQLManageModule.IgnoreNullString(objRow.Item("groupname"), ""), _
                SQLManageModule.IgnoreNullInteger(objRow.Item("groupid"), 0) _
            )

        Next

    End Sub

    Private Sub Add( _
        ByVal strLogicalName As String, _
        ByVal strFileName As String, _
        ByVal lngSize As Long, _
        ByVal strFileGroupName As String, _
        ByVal intFileGroupId As Integer _
        )

        ' Every item gets this collection's server and database name.
        List.Add(New DatabaseFile(Server, DatabaseName, strLogicalName, strFileName, lngSize, strFileGroupName, intFileGroupId))

    End Sub

#End Region

End Class
