''' <summary>
''' Drives of the server's host, read once in the constructor and never refreshed.
''' </summary>
Public Class LogicalDriveCollection
    Inherits CollectionBase

    Private m_objServer As SQLServerBASE
    Private m_enuSortOrder As SortOrderEnum

    Public Enum SortOrderEnum
        ASC
        DESC
    End Enum

    ''' <summary>
    ''' Leaves the collection empty with no server, so CreateCollection cannot run from here.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New( _
            ByRef objServer As SQLServerBASE, _
            ByVal enuSortOrder As LogicalDriveCollection.SortOrderEnum _
        )

        'set member variable values
        m_objServer = objServer
        m_enuSortOrder = enuSortOrder

        'create the collection
        CreateCollection()
    End Sub

    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return m_objServer
        End Get
    End Property

    Private ReadOnly Property SortOrder() As SortOrderEnum
        Get
            Return m_enuSortOrder
        End Get
    End Property

    ''' <summary>
    ''' Stored names are upper-case with ':' and '\' removed, so pass "C" rather than "C:\". Returns
    ''' the first match only.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal strLogicalDrive As String) As LogicalDrive
        Get
            For Each objLogicalDrive As LogicalDrive In List
                If objLogicalDrive.Drive = strLogicalDrive Then
                    Return objLogicalDrive
                End If
            Next
            Return Nothing
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal intIndex As Integer) As LogicalDrive
        Get
            Return CType(List.Item(intIndex), LogicalDrive)
        End Get
    End Property

    Private Sub CreateCollection()
        ' If the fallback query also throws, the exception leaves the constructor.
        Dim tblDrives As DataTable = Nothing
        Try
            'execute query to get list of logical drives from XP
            tblDrives = Me.Server.Query.ExecuteDataSelect("EXEC master..xp_sqlm_list_logical_drives", 60, "", True, Nothing)
        Catch ex As Exception
            'Expected to break on older servers (or if SQLDMO is disabled)
            'Get available space from XP_FIXEDDRIVES

            'form the command we'll use to get the information
            Dim strCommand As String = ""
            ' Free space is multiplied by 1024*1024. Casting to BIGINT first keeps the product
            ' from overflowing int: 2048 becomes 2,147,483,648, one above the int maximum.
            strCommand = "CREATE TABLE #tblDrives ([drive] nvarchar(20), [FreeBytes] nvarchar(80)) " & vbCrLf
            strCommand &= "INSERT INTO #tblDrives EXEC master..xp_fixeddrives " & vbCrLf
            ' TotalBytes is 0 here, not -1. The ':\' is stripped again by the loops below.
            strCommand &= "SELECT ([drive]+N':\') AS [VolumeName], 0 AS [TotalBytes], (CAST([FreeBytes] AS BIGINT)*1024*1024) AS [FreeBytes] FROM #tblDrives " & vbCrLf
            strCommand &= "DROP TABLE #tblDrives"

            'execute the command
            tblDrives = Me.Server.Query.ExecuteDataSelect(strCommand, 60, "", True, Nothing)
        End Try

        ' Descending order is made by reading the rows backwards, so it depends on the rows
        ' arriving ascending.
        If SortOrder = LogicalDriveCollection.SortOrderEnum.ASC Then
            'Iterate datatable and create collection
            'List is returned in sorted order from SQL
            For Each objRow As DataRow In tblDrives.Rows
                ' A NULL name becomes an empty string and NULL sizes become -1.
                Add( _
                        Trim(IgnoreNullString(objRow("VolumeName"), "").Replace(":", "").Replace("\", "")), _
                        IgnoreNullLong(objRow("TotalBytes"), -1), _
                        IgnoreNullLong(objRow("FreeBytes"), -1) _
                )
            Next
        Else
            'If we need a descending sort we want to reverse the list
            Dim intCount As Integer = 0
            For intCount = tblDrives.Rows.Count - 1 To 0 Step -1
                'use the current index to add the items in reverse order

                'Iterate datatable and create collection
                'List is returned in sorted order from SQL
                Add( _
                        Trim(IgnoreNullString(tblDrives.Rows(intCount).Item("VolumeName"), "").Replace(":", "").Replace("\", "")), _
                        IgnoreNullLong(tblDrives.Rows(intCount).Item("TotalBytes"), -1), _
                        IgnoreNullLong(tblDrives.Rows(intCount).Item("FreeBytes"), -1) _
                )
            Next
        End If

    End Sub

    Private Sub Add( _
                ByVal strLogicalDrive As String, _
                ByVal lngTotalBytes As Long, _
                ByVal lngFreeBytes As Long _
            )
        List.Add(New LogicalDrive(strLogicalDrive, lngTotalBytes, lngFreeBytes))
    End Sub

End Class
