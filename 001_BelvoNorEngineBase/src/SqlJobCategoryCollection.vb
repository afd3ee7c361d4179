''' <summary>
''' Loads the server's job categories into a dictionary keyed by category name, once at construction
''' and again whenever VerifyCategory creates a missing one. Each entry is a SqlJobCategory that
''' shares this collection's server.
''' </summary>
Public Class SqlJobCategoryCollection
    Inherits Dictionary(Of String, SqlJobCategory)

    Private m_objServer As SQLServerBASE

    Public Sub New(ByRef objServer As SQLServerBASE)
        Me.m_objServer = objServer
        CreateCollection()
    End Sub

    Private ReadOnly Property Server() As SQLServerBASE
        Get
            Return Me.m_objServer
        End Get
    End Property

    Private Sub CreateCollection()
        Dim drCategory As DataRow

        Me.Clear()
        ' Clears the dictionary, then refills it from msdb..syscategories rows with category_type
        ' = 1, sorted by name.
        For Each drCategory In Me.[Server].Query.ExecuteDataSelect("SELECT DISTINCT [name], [category_id] FROM msdb..syscategories WHERE category_type = 1 ORDER BY [name] ASC", 60, "", True, Nothing).Rows
            ' A null name becomes an empty key and a null id becomes -1; a repeated name makes Add
            ' throw.
            Me.Add(IgnoreNullString(drCategory.Item("name"), ""), New SqlJobCategory(Me.[Server], IgnoreNullString(drCategory.Item("name"), ""), IgnoreNullInteger(drCategory.Item("category_id"), -1)))
        Next
    End Sub

    Public Sub VerifyCategory(ByVal strCategoryName As String)
        ' The lookup ignores case, so a name that differs only in case counts as present.
        If Not Me.Keys.Contains(strCategoryName, StringComparer.OrdinalIgnoreCase) Then
            ' Creates the category as a local job category, with quotes in the name doubled.
            Me.[Server].Query.ExecuteNonQuery("EXEC msdb..sp_add_category N'JOB', N'LOCAL', N'" + strCategoryName.Replace("'", "''") + "'", 60, "", Nothing)
            ' Reloads everything, so the new category appears with the id the server assigned.
            CreateCollection()
        End If
    End Sub

End Class
