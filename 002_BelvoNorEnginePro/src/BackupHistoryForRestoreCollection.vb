' Loads the backup history needed to restore one database from a given backup set. It runs a
' stored procedure and turns each returned row into a BackupHistory object.
Imports BelvoNor.Engine.Base

Public Class BackupHistoryForRestoreCollection
    Inherits BackupHistoryForRestoreCollectionBASE

    Public Sub New(ByRef objServer As SQLServerBASE, ByVal strDatabaseName As String, ByVal intBackupSetId As Integer)
        MyBase.New(objServer, strDatabaseName, intBackupSetId)
    End Sub

    'Module level properties
    Protected Shadows ReadOnly Property Server() As SQLServer
        Get
            Return MyBase.Server
        End Get
    End Property

    Protected Overrides Sub CreateCollection()

        Dim objRow As DataRow

        ' Single quotes in the database name are doubled so it stays a valid N'' literal. Null
        ' columns get fixed fallbacks: an empty string, -1 or DateTime.MinValue.
        For Each objRow In Server.Query.ExecuteDataSelect("EXEC sqlmanage..EP_RESTORE_LIST N'" & Replace(DatabaseName, "'", "''") & "', " & BackupSetId, 60, "", True, Nothing).Rows
            List.Add(New BackupHistory(Server, DatabaseName, IgnoreNullString(objRow.Item("physical_device_name"), ""), IgnoreNullInteger(objRow.Item("media_set_id"), -1), IgnoreNullInteger(objRow.Item("backup_set_id"), -1), IgnoreNullString(objRow.Item("type"), ""), IgnoreNullDate(objRow.Item("backup_finish_date"), DateTime.MinValue), IgnoreNullInteger(objRow.Item("position"), -1), DateTime.MinValue, ""))
        Next

    End Sub

End Class
