' Loads one row of backup settings from a table in the sqlmanage database and writes it back. The
' table name is given at construction. The constructor rejects a blank table name and then reads
' the first row into the fields; HasSettings records whether a row was found. SetValues checks the
' ServerAdministrator privilege and passes on to SetValuesSecure. That method checks activation,
' replaces the table's contents with a single row and then copies the arguments into the fields.
' Delete empties the table and resets the fields. Fields change only after a query returns, so a
' query that throws leaves the cached values as they were.
Imports BelvoNor.Engine.Base

Public Class AdvancedSettings

#Region " Declarations "

    Private m_objServer As SQLServer
    Private m_strBaseTable As String
    Private m_strDefaultBackupFolder As String
    Private m_bolBackupFolderServer As Boolean
    Private m_bolBackupFolderDatabase As Boolean
    Private m_bolBackupFolderType As Boolean
    Private m_bolBackupFolderDate As Boolean
    ''' <summary>
    ''' These two initializers are what the properties return when the table has no row, because
    ''' LoadValues assigns nothing in that case.
    ''' </summary>
    Private m_bolExpiredDeletePhysical As Boolean = True
    Private m_bolExpiredDeleteHistory As Boolean = False
    Private m_bolInheritSettings As Boolean
    Private m_bolHasSettings As Boolean

#End Region

#Region " Constructor "

    Public Sub New(ByRef objServer As SQLServer, ByVal strBaseTable As String)

        ' Whitespace counts as blank because of Trim. The name is joined straight into every SQL
        ' statement, so a usable name must exist before any query runs.
        If Trim(strBaseTable) = "" Then

            Throw New Exception("Base table name is invalid or empty")

        End If

        m_objServer = objServer
        m_strBaseTable = strBaseTable

        ' Loading in the constructor means the properties reflect the database as soon as the
        ' object exists; they are not refreshed later except by SetValuesSecure and Delete.
        LoadValues()

    End Sub

#End Region

#Region " Private Properties "

    Private ReadOnly Property Server() As SQLServer

        Get

            Return m_objServer

        End Get

    End Property

#End Region

#Region " Private Properties "

    Private ReadOnly Property BaseTable() As String

        Get

            Return m_strBaseTable

        End Get

    End Property

#End Region

#Region " Public Properties "

    Public ReadOnly Property DefaultBackupFolder() As String

        Get

            Return m_strDefaultBackupFolder

        End Get

    End Property

    Public ReadOnly Property BackupFolderServer() As Boolean

        Get

            Return m_bolBackupFolderServer

        End Get

    End Property

    Public ReadOnly Property BackupFolderDatabase() As Boolean

        Get

            Return m_bolBackupFolderDatabase

        End Get

    End Property

    Public ReadOnly Property BackupFolderDate() As Boolean

        Get

            Return m_bolBackupFolderDate

        End Get

    End Property

    Public ReadOnly Property BackupFolderType() As Boolean

        Get

            Return m_bolBackupFolderType

        End Get

    End Property

    Public ReadOnly Property ExpiredBackupDeletePhysical() As Boolean

        Get

            Return m_bolExpiredDeletePhysical

        End Get

    End Property

    Public ReadOnly Property ExpiredBackupDeleteHistory() As Boolean

        Get

            Return m_bolExpiredDeleteHistory

        End Get

    End Property

    Public ReadOnly Property InheritSettings() As Boolean

        Get

            Return m_bolInheritSettings

        End Get

    End Property

    Public ReadOnly Property HasSettings() As Boolean

        Get

            Return m_bolHasSettings

        End Get

    End Property

#End Region

#Region " Private Methods "

    Private Sub LoadValues()

        ' Reset before the loop so an empty result leaves HasSettings False while the other fields
        ' keep their declared defaults.
        m_bolHasSettings = False

        For Each rowSettings As DataRow In Server.Query.ExecuteDataSelect("SELECT * FROM sqlmanage.." & BaseTable, 60, "", True, Nothing).Rows

            ' Each NULL column falls back to the same value as its field initializer. For example,
            ' a NULL backup_expired_delete_physical gives True, and a NULL
            ' backup_expired_delete_history gives False.
            m_strDefaultBackupFolder = IgnoreNullString(rowSettings("default_backup_folder"), "")
            m_bolBackupFolderServer = IgnoreNullBoolean(rowSettings("backup_folder_server"), False)
            m_bolBackupFolderDatabase = IgnoreNullBoolean(rowSettings("backup_folder_database"), False)
            m_bolBackupFolderType = IgnoreNullBoolean(rowSettings("backup_folder_type"), False)
            m_bolBackupFolderDate = IgnoreNullBoolean(rowSettings("backup_folder_date"), False)
            m_bolExpiredDeletePhysical = IgnoreNullBoolean(rowSettings("backup_expired_delete_physical"), True)
            m_bolExpiredDeleteHistory = IgnoreNullBoolean(rowSettings("backup_expired_delete_history"), False)
            m_bolInheritSettings = IgnoreNullBoolean(rowSettings("inherit_defaults"), False)

            m_bolHasSettings = True

            ' Only the first returned row is used. With no ORDER BY, which row that is among
            ' several is up to the database.
            Exit For

        Next

    End Sub

#End Region

#Region " Public Methods "

    Public Sub SetValues(ByVal strDefaultBackupFolder As String, ByVal bolBackupFolderServer As Boolean, ByVal bolBackupFolderDatabase As Boolean, ByVal bolBackupFolderType As Boolean, ByVal bolBackupFolderDate As Boolean, ByVal bolExpiredDeletePhysical As Boolean, ByVal bolExpiredDeleteHistory As Boolean, ByVal bolInheritSettings As Boolean)

        ' The privilege check comes first. SetValuesSecure is public and skips it, for callers
        ' that have already checked.
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

        SetValuesSecure(strDefaultBackupFolder, bolBackupFolderServer, bolBackupFolderDatabase, bolBackupFolderType, bolBackupFolderDate, bolExpiredDeletePhysical, bolExpiredDeleteHistory, bolInheritSettings)

    End Sub

    Public Sub SetValuesSecure(ByVal strDefaultBackupFolder As String, ByVal bolBackupFolderServer As Boolean, ByVal bolBackupFolderDatabase As Boolean, ByVal bolBackupFolderType As Boolean, ByVal bolBackupFolderDate As Boolean, ByVal bolExpiredDeletePhysical As Boolean, ByVal bolExpiredDeleteHistory As Boolean, ByVal bolInheritSettings As Boolean)

        ' Throws only when both tests fail: the server is not the SQLManage server and its
        ' activation is not valid.
        If Server.SQLManage.IsSQLManageServer = False AndAlso Server.SQLManage.Activation.Valid = False Then

            Throw New Exception("Activation error: " & Server.SQLManage.Activation.Message)

        End If

        Dim strQuery As String

        ' DELETE and INSERT go in one batch, so afterwards the table holds exactly the one new
        ' row. The folder is trimmed and its quotes are doubled; for example, Bk's becomes
        ' N'Bk''s'. Booleans go through BooleanToBit.
        strQuery = "DELETE sqlmanage.." & BaseTable & " " & vbCrLf & _
            "INSERT INTO sqlmanage.." & BaseTable & " (default_backup_folder, backup_folder_server, backup_folder_database, backup_folder_type, backup_folder_date, backup_expired_delete_physical, backup_expired_delete_history, inherit_defaults) VALUES " & vbCrLf & _
            "(N'" & Trim(strDefaultBackupFolder).Replace("'", "''") & "', " & BooleanToBit(bolBackupFolderServer) & ", " & vbCrLf & _
            BooleanToBit(bolBackupFolderDatabase) & ", " & BooleanToBit(bolBackupFolderType) & ", " & vbCrLf & _
            BooleanToBit(bolBackupFolderDate) & ", " & BooleanToBit(bolExpiredDeletePhysical) & ", " & BooleanToBit(bolExpiredDeleteHistory) & ", " & vbCrLf & _
            BooleanToBit(bolInheritSettings) & ")"

        Server.Query.ExecuteNonQuery(strQuery, 60, "", Nothing)

        ' The field takes the argument as given, not trimmed, so it can differ from the stored
        ' value by surrounding spaces until the settings are loaded again.
        m_strDefaultBackupFolder = strDefaultBackupFolder
        m_bolBackupFolderServer = bolBackupFolderServer
        m_bolBackupFolderDatabase = bolBackupFolderDatabase
        m_bolBackupFolderType = bolBackupFolderType
        m_bolBackupFolderDate = bolBackupFolderDate
        m_bolExpiredDeletePhysical = bolExpiredDeletePhysical
        m_bolExpiredDeleteHistory = bolExpiredDeleteHistory
        m_bolInheritSettings = bolInheritSettings
        m_bolHasSettings = True

    End Sub

    Public Sub Delete()

        ' Requires the privilege but, unlike SetValuesSecure, makes no activation check.
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

        Dim strQuery As String

        strQuery = "DELETE sqlmanage.." & BaseTable

        Server.Query.ExecuteNonQuery(strQuery, 60, "", Nothing)

        ' The fields are reset to fixed values and HasSettings is cleared to match the now empty
        ' table.
        m_strDefaultBackupFolder = ""
        m_bolBackupFolderServer = False
        m_bolBackupFolderDatabase = False
        m_bolBackupFolderType = False
        m_bolBackupFolderDate = False
        m_bolExpiredDeletePhysical = True
        m_bolExpiredDeleteHistory = False
        m_bolInheritSettings = True
        m_bolHasSettings = False

    End Sub

#End Region

End Class
