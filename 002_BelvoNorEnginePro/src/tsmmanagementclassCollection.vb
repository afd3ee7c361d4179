' Builds, at construction, the list of TSM management classes returned by
' master..xp_sqlm_tsm_enum_mgmntclasses for the server, using the node, password and option file
' from the server's TsmSettings. Each result row becomes one TsmManagementClass through the
' private Add, so only this class adds items. The list is fetched once per instance, and
' TsmSettings.ManagementClass builds a new instance, and so runs a new query, on every read.
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Base.SQLManageModule

Public Class TsmManagementClassCollection : Inherits CollectionBase
#Region " Special objects "

    Private m_objServer As SQLServer

#End Region

#Region " Special functions "

    Public Sub New(ByRef objServer As SQLServer)
        m_objServer = objServer
        CreateCollection()
    End Sub

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

#End Region

    Private Sub CreateCollection()

        'Declare variables
        Dim strSQL As String = ""
        Dim strTsmNodeName As String = ""

        'Create a dummy row for later
        Dim myRow As DataRow

        'Create the SQL
        If Server.TsmSettings.TsmNode = "" Then
            ' An empty or Nothing node name falls back to the server's NameForFiles, since VB
            ' string "=" treats Nothing as "".
            strTsmNodeName = Server.NameForFiles
        Else
            strTsmNodeName = Server.TsmSettings.TsmNode
        End If

        ' TsmSettings holds the password decrypted, so it is encrypted again before being passed;
        ' each argument has single quotes doubled for its N'...' literal.
        strSQL = _
        "EXEC master..xp_sqlm_tsm_enum_mgmntclasses N'" & _
        Replace(strTsmNodeName, "'", "''") & "', N'" & _
        Replace(Server.Extended.EncryptKey(Server.TsmSettings.TsmPassword), "'", "''") & "', N'" & _
        Replace(Server.TsmSettings.TsmOptionFile, "'", "''") & "'"

        'Fill collection
        For Each myRow In Server.Query.ExecuteDataSelect(strSQL, 60, "", True, Nothing).Rows
            Me.Add( _
            IgnoreNullString(myRow("Name"), ""), _
            IgnoreNullString(myRow("Description"), ""), _
            IgnoreNullString(myRow("Backup Destination"), ""), _
            IgnoreNullString(myRow("Archive Destination"), ""))
        Next

    End Sub

    Private Sub Add _
        (ByVal strMcName As String, _
         ByVal strMcDesc As String, _
         ByVal strMcBackupLocation As String, _
         ByVal strMcArchiveLocation As String)

        'Declare variables
        Dim objNewAppSetting As TsmManagementClass

        'Create new objects
        objNewAppSetting = _
            New TsmManagementClass(Server, strMcName, strMcDesc, strMcBackupLocation, strMcArchiveLocation)

        'Add the new data
        List.Add(objNewAppSetting)

    End Sub

End Class
