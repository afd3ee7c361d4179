' Holds one named FTP destination. An instance has no database read of its own; its values come
' only from the constructor and never change afterwards. FtpSettingsCollection builds these with
' credentials already decrypted. Delete checks the ServerAdministrator privilege and passes on to
' DeleteSecure, which removes the rows for this name from the base table. UploadFile works out a
' destination path and hands the transfer to Server.Extended.SendFtp, with the credentials
' encrypted again.
Imports BelvoNor.Engine.Base

Public Class FtpSettings

#Region " Declarations "

    Private m_objServer As SQLServer
    Private m_strBaseTable As String
    Private m_strFtpSettingsName As String
    Private m_strFtpServerName As String
    Private m_strFtpUploadFolder As String
    Private m_strFtpUserName As String
    Private m_strFtpPassword As String

#End Region

#Region " Constructor "

    Public Sub New(ByRef objServer As SQLServer, ByVal strBaseTable As String, ByVal strFtpSettingsName As String, ByVal strFtpServerName As String, ByVal strFtpUploadFolder As String, ByVal strFtpUserName As String, ByVal strFtpPassword As String)

        m_objServer = objServer
        m_strBaseTable = strBaseTable
        m_strFtpSettingsName = strFtpSettingsName
        m_strFtpServerName = strFtpServerName
        m_strFtpUploadFolder = strFtpUploadFolder
        m_strFtpUserName = strFtpUserName
        m_strFtpPassword = strFtpPassword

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

    Public ReadOnly Property SettingsName() As String

        Get

            Return m_strFtpSettingsName

        End Get

    End Property

    Public ReadOnly Property FtpServer() As String

        Get

            Return m_strFtpServerName

        End Get

    End Property

    Public ReadOnly Property UploadFolder() As String

        Get

            Return m_strFtpUploadFolder

        End Get

    End Property

    Public ReadOnly Property UserName() As String

        Get

            Return m_strFtpUserName

        End Get

    End Property

    Public ReadOnly Property Password() As String

        Get

            Return m_strFtpPassword

        End Get

    End Property

#End Region

#Region " DeleteSecure "

    Public Sub Delete()

        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

        DeleteSecure()

    End Sub

    Public Sub DeleteSecure()

        ' Removes every row whose location_name equals the trimmed name. This object and any
        ' collection that holds it are left unchanged.
        Server.Query.ExecuteNonQuery("DELETE sqlmanage.." & BaseTable & " WHERE location_name = N'" & Trim(SettingsName).Replace("'", "''") & "'", 60, "", Nothing)

    End Sub

#End Region

#Region " UploadFile "

    ''' <param name="strSourceFileName">Full file name and path to upload</param>
    Public Sub UploadFile(ByVal strSourceFileName As String)

        Dim strDestinationFileNames As String = ""

        ' Empty folder: the file name alone. Folder ending in / or \: folder plus file name.
        ' Otherwise a / is inserted; for example, folder in and source C:\x\a.bak give in/a.bak.
        If UploadFolder = "" Then

            strDestinationFileNames = GetFileName(Trim(strSourceFileName))

        ElseIf Trim(UploadFolder).Substring(Trim(UploadFolder).Length - 1, 1) = "/" Or Trim(UploadFolder).Substring(Trim(UploadFolder).Length - 1, 1) = "\" Then

            strDestinationFileNames = Trim(UploadFolder) & GetFileName(Trim(strSourceFileName))

        Else

            strDestinationFileNames = Trim(UploadFolder) & "/" & GetFileName(Trim(strSourceFileName))

        End If

        ' The port is fixed at 21. The user name and password are encrypted with FtpEncryptionKey,
        ' the reverse of the decryption done when the collection loaded them.
        Server.Extended.SendFtp(FtpServer, 21, Server.Extended.Encrypt(UserName, FtpEncryptionKey), Server.Extended.Encrypt(Password, FtpEncryptionKey), strSourceFileName, UploadFolder)

    End Sub

#End Region

End Class
