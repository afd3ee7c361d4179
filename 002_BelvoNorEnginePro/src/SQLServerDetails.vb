' Loads the single settings row in the sqlmanage database's ET_SERVER_DETAILS table of one
' SQLServer as soon as it is constructed, and exposes its values as cached properties. Each setter
' writes straight to the table and then updates its cached field. UpdateRepository rewrites the
' whole row with a new repository name. The management server's name from the owning collection
' seeds an empty table and decides which rows survive when several exist.
Imports BelvoNor.Engine.Base.WMIManagementModule
Imports BelvoNor.Engine.Base.SQLManageModule
Imports BelvoNor.Engine.Base
Imports System.Data

Public Class SQLServerDetails

    Private m_objServer As SQLServer

    Private m_strCompanyName, m_strActivationKey, m_strRemarks, m_strDefaultBackupFolder, m_strRepositoryServer As String

    Public Sub New(ByRef objServer As SQLServer)
        m_objServer = objServer
        LoadValues()
    End Sub

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property
    Private Sub LoadValues()
        Dim strSQL As String = ""

        ' One batch. An empty table gets a row naming the management server as repository. If
        ' several rows exist and one names the management server, all others are deleted. Then the
        ' first row is returned. With several rows and none matching, nothing is deleted, and TOP
        ' 1 without ORDER BY takes whichever row the server returns first.
        strSQL = "IF NOT EXISTS (SELECT * FROM sqlmanage..ET_SERVER_DETAILS) BEGIN " & _
            " INSERT INTO sqlmanage..ET_SERVER_DETAILS (repository_server) VALUES (N'" & Replace(Server.ServerCollection.SqlManageServer.Name, "'", "''") & "') END " & _
            " ELSE BEGIN " & _
            " IF (SELECT COUNT(*) FROM sqlmanage..ET_SERVER_DETAILS) > 1 " & _
            " BEGIN " & _
            "  IF EXISTS (SELECT * FROM sqlmanage..ET_SERVER_DETAILS WHERE repository_server = N'" & Replace(Server.ServerCollection.SqlManageServer.Name, "'", "''") & "') " & _
            "  BEGIN " & _
            "   DELETE sqlmanage..ET_SERVER_DETAILS WHERE repository_server != N'" & Replace(Server.ServerCollection.SqlManageServer.Name, "'", "''") & "' " & _
            "  END " & _
            " END" & _
            " END" & _
            " SELECT TOP 1 * FROM sqlmanage..ET_SERVER_DETAILS"
        ' Only the first row is read, and with no rows the fields stay Nothing. Each column passes
        ' through IgnoreNullString with an empty-string fallback argument.
        For Each objRow As DataRow In Server.Query.ExecuteDataSelect(strSQL, 60, "", True, Nothing).Rows
            m_strRepositoryServer = IgnoreNullString(objRow.Item("repository_server"), "")
            m_strCompanyName = IgnoreNullString(objRow.Item("company_name"), "")
            m_strActivationKey = IgnoreNullString(objRow.Item("activation_key"), "")
            m_strRemarks = IgnoreNullString(objRow.Item("remarks"), "")
            m_strDefaultBackupFolder = IgnoreNullString(objRow.Item("default_backup_folder"), "")
            Exit For
        Next
    End Sub

    Public ReadOnly Property RepositoryServer() As String
        Get
            Return m_strRepositoryServer
        End Get
    End Property
    Public Sub UpdateRepository(ByVal strNewRepositoryName As String)
        Dim strSQL As String = ""

        ' Deletes every row and inserts one built from the cached values plus the new name. Values
        ' set through the setters since loading are therefore carried over, and the table is left
        ' with one row.
        strSQL = "DELETE sqlmanage..ET_SERVER_DETAILS " & vbNewLine & _
                 "INSERT INTO sqlmanage..ET_SERVER_DETAILS (company_name, activation_key, remarks, default_backup_folder, repository_server) VALUES (N'" & _
                Trim(CompanyName).Replace("'", "''") & "', N'" & _
                Trim(ActivationKey).Replace("'", "''") & "', N'" & _
                Trim(Remarks).Replace("'", "''") & "', N'" & _
                Trim(DefaultBackupFolder).Replace("'", "''") & "', N'" & _
                Trim(strNewRepositoryName).Replace("'", "''") & "')"

        Server.Query.ExecuteNonQuery(strSQL, 60, "", Nothing)
        m_strRepositoryServer = strNewRepositoryName
    End Sub
    Public Property CompanyName() As String
        Get
            Return m_strCompanyName
        End Get
        Set(ByVal Value As String)
            ' There is no WHERE clause, so every row in the table is updated. The database gets
            ' the trimmed text while the cached field keeps Value as given.
            Server.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_SERVER_DETAILS SET company_name = N'" & Trim(Value).Replace("'", "''") & "'", 60, "", Nothing)
            m_strCompanyName = Value
        End Set
    End Property
    Public Property ActivationKey() As String
        Get
            Return m_strActivationKey
        End Get
        Set(ByVal Value As String)
            Server.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_SERVER_DETAILS SET activation_key = N'" & Trim(Value).Replace("'", "''") & "'", 60, "", Nothing)
            m_strActivationKey = Value
        End Set
    End Property
    Public Property Remarks() As String
        Get
            Return m_strRemarks
        End Get
        Set(ByVal Value As String)
            Server.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_SERVER_DETAILS SET remarks = N'" & Trim(Value).Replace("'", "''") & "'", 60, "", Nothing)
            m_strRemarks = Value
        End Set
    End Property
    Public Property DefaultBackupFolder() As String
        Get
            Return m_strDefaultBackupFolder
        End Get
        Set(ByVal Value As String)
            Server.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_SERVER_DETAILS SET default_backup_folder = N'" & Trim(Value).Replace("'", "''") & "'", 60, "", Nothing)
            m_strDefaultBackupFolder = Value
        End Set
    End Property
End Class
