' Builds an in-memory list of every FTP destination in a given table at construction. The username
' and password columns are decrypted as they are loaded. The default Item property finds a
' destination by name. SetFtp checks the ServerAdministrator privilege and passes on to
' SetFtpSecure, which checks activation and rewrites the rows for one name. Writes go only to the
' database; the loaded list is not updated, so a new collection must be built to see them.
Imports BelvoNor.Engine.Base

Public Class FtpSettingsCollection
    Inherits CollectionBase

#Region " Declarations "

    Private m_objServer As SQLServer
    Private m_strBaseTable As String

#End Region

#Region " Constructor "

    Public Sub New(ByRef objServer As SQLServer, ByVal strBaseTable As String)

        m_objServer = objServer
        m_strBaseTable = strBaseTable

        CreateCollection()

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

#Region " CreateCollection "

    Private Sub CreateCollection()

        ' DISTINCT drops rows that are identical in all five columns, and entries are added in
        ' ascending name order. NULL columns become "" before Decrypt is called.
        For Each rowHistory As DataRow In Server.Query.ExecuteDataSelect("SELECT DISTINCT location_name, ftp_server, upload_folder, ftp_username, ftp_password FROM sqlmanage.." & BaseTable & " ORDER BY location_name ASC", 60, "", True, Nothing).Rows

            List.Add(New FtpSettings(Server, BaseTable, IgnoreNullString(rowHistory("location_name"), ""), IgnoreNullString(rowHistory("ftp_server"), ""), IgnoreNullString(rowHistory("upload_folder"), ""), Server.Extended.Decrypt(IgnoreNullString(rowHistory("ftp_username"), ""), FtpEncryptionKey), Server.Extended.Decrypt(IgnoreNullString(rowHistory("ftp_password"), ""), FtpEncryptionKey)))

        Next

    End Sub

#End Region

    Default Public ReadOnly Property Item(ByVal strFtpSettingsName As String) As FtpSettings

        Get

            ' Linear search that returns the first entry whose name matches, or Nothing. Rows with
            ' the same name but different other columns survive DISTINCT, and the earlier one in
            ' sort order wins.
            For Each objFTP As FtpSettings In List

                If objFTP.SettingsName = strFtpSettingsName Then

                    Return objFTP

                End If

            Next

            Return Nothing

        End Get

    End Property

#Region " Ftp Accounts "

    Public Sub SetFtp(ByVal strFtpSettingsName As String, ByVal strFtpServerName As String, ByVal strFtpUploadFolder As String, ByVal strFtpUserName As String, ByVal strFtpPassword As String)

        ' The privilege check comes first; SetFtpSecure is public and skips it.
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

        SetFtpSecure(strFtpSettingsName, strFtpServerName, strFtpUploadFolder, strFtpUserName, strFtpPassword)

    End Sub

    Public Sub SetFtpSecure(ByVal strFtpSettingsName As String, ByVal strFtpServerName As String, ByVal strFtpUploadFolder As String, ByVal strFtpUserName As String, ByVal strFtpPassword As String)

        ' Throws only when the server is not the SQLManage server and activation is also not
        ' valid.
        If Server.SQLManage.IsSQLManageServer = False AndAlso Server.SQLManage.Activation.Valid = False Then

            Throw New Exception("Activation error: " & Server.SQLManage.Activation.Message)

        End If

        Dim strQuery As String

        ' DELETE and INSERT run in one batch for the trimmed name, so afterwards exactly one row
        ' holds that name. The credentials are trimmed, then encrypted with FtpEncryptionKey, the
        ' key used for decryption in CreateCollection.
        strQuery = "DELETE sqlmanage.." & BaseTable & " WHERE location_name = N'" & Trim(strFtpSettingsName).Replace("'", "''") & "' " & vbCrLf & _
            "INSERT INTO sqlmanage.." & BaseTable & " (location_name, ftp_server, upload_folder, ftp_username, ftp_password) VALUES (" & vbCrLf & _
            "N'" & Trim(strFtpSettingsName).Replace("'", "''") & "', N'" & Trim(strFtpServerName).Replace("'", "''") & "', N'" & Trim(strFtpUploadFolder).Replace("'", "''") & "', N'" & Server.Extended.Encrypt(Trim(strFtpUserName), FtpEncryptionKey) & "', N'" & Server.Extended.Encrypt(Trim(strFtpPassword), FtpEncryptionKey) & "')"

        ' The list is not touched, so Item still returns the values loaded at construction.
        Server.Query.ExecuteNonQuery(strQuery, 60, "", Nothing)

    End Sub

#End Region

End Class
