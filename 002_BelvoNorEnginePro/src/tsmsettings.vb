' Holds a server's TSM node, password, option file and inherit-defaults flag, kept as one row of a
' caller-named table in the sqlmanage database. The constructor loads that row and decrypts the
' password, so the cache and TsmPassword hold it in plain form, and SetValuesSecure encrypts it
' again on the way back in. SetValues and ClearValues first check the ServerAdministrator
' privilege, while SetValuesSecure checks only activation; every write replaces the whole table.
' ManagementClass builds a TsmManagementClassCollection for the server, which reads its node,
' password and option file from Server.TsmSettings.
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Base.SQLManageModule

Public Class TsmSettings

    Private m_objServer As SQLServer
    Private m_strBaseTable As String
    Private m_strTsmNode As String
    Private m_strTsmPassword As String
    Private m_strTsmOptionFile As String
    Private m_bolInehritDefaults As Boolean
    Private m_bolHasSettings As Boolean

    Public Sub New(ByRef objServer As SQLServer, ByVal strBaseTable As String)

        'Parameter checks
        If Trim(strBaseTable) = "" Then Throw New Exception("Base table is invalid")

        m_objServer = objServer
        m_strBaseTable = strBaseTable

        LoadValues()

    End Sub

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Private ReadOnly Property BaseTable() As String
        Get
            Return m_strBaseTable
        End Get
    End Property

    Public ReadOnly Property TsmNode() As String
        Get
            Return m_strTsmNode
        End Get
    End Property

    Public ReadOnly Property TsmPassword() As String
        Get
            Return m_strTsmPassword
        End Get
    End Property

    Public ReadOnly Property TsmOptionFile() As String
        Get
            Return m_strTsmOptionFile
        End Get
    End Property

    Public ReadOnly Property InheritDefaults() As Boolean
        Get
            Return m_bolInehritDefaults
        End Get
    End Property

    Public ReadOnly Property HasSettings() As Boolean
        Get
            Return m_bolHasSettings
        End Get
    End Property

    Private Sub LoadValues()

        Dim myRow As DataRow

        Try

            'Load server values
            For Each myRow In Server.Query.ExecuteDataSelect( _
                                 "SELECT DISTINCT TOP 1 * FROM sqlmanage..[" & BaseTable & "]", _
                                 60, "", True, Nothing).Rows

                m_strTsmNode = IgnoreNullString(myRow("tsm_node"), "")
                ' A null column becomes an empty string before Server.Extended.DecryptKey is
                ' applied.
                m_strTsmPassword = Server.Extended.DecryptKey(IgnoreNullString(myRow("tsm_password"), ""))
                m_strTsmOptionFile = IgnoreNullString(myRow("tsm_file"), "")
                m_bolInehritDefaults = IgnoreNullBoolean(myRow("inherit_defaults"), False)
                m_bolHasSettings = True

                Exit For

            Next

            ' With an empty table no row sets the fields, so the object reports InheritDefaults
            ' True and HasSettings False, while the three strings stay Nothing rather than empty.
            If Not m_bolHasSettings Then
                m_bolInehritDefaults = True
            End If

        Catch e As Exception

            ' Any error while querying or decrypting is swallowed, and the object then looks like
            ' one with no settings that inherits defaults.
            m_strTsmNode = ""
            m_strTsmPassword = ""
            m_strTsmOptionFile = ""
            m_bolInehritDefaults = True
            m_bolHasSettings = False

        End Try

    End Sub

    Public Sub SetValues _
        (ByVal strTsmNode As String, _
         ByVal strTsmPassword As String, _
         ByVal strTsmOptionFile As String, _
         ByVal bolInheritDefaults As Boolean)

        'Any protected function should always begin by calling validate security routines.
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

        ' Callers that have already checked privileges can call SetValuesSecure directly, skipping
        ' this check but not the activation check.
        SetValuesSecure(strTsmNode, strTsmPassword, strTsmOptionFile, bolInheritDefaults)

    End Sub

    Public Sub SetValuesSecure _
        (ByVal strTsmNode As String, _
         ByVal strTsmPassword As String, _
         ByVal strTsmOptionFile As String, _
         ByVal bolInheritDefaults As Boolean)

        'Declare variables
        Dim strSQL As String

        'Do necessary activation validations
        If Not Server.SQLManage.IsSQLManageServer Then
            ' Activation is required only when this server is not itself the SQLManage server.
            If Not Server.SQLManage.Activation.Valid Then Throw New Exception( _
                "Activation error: " & Server.SQLManage.Activation.Message)
        End If                 'If Not Server.SQLManage.IsSQLManageServer

        'Keep the values as entered
        Dim strNode As String = strTsmNode
        ' The originals feed the cache, so TsmPassword returns the plain password while the table
        ' receives the encrypted, quote-doubled form.
        Dim strPassword As String = strTsmPassword
        Dim strOptionFile As String = strTsmOptionFile

        'Prepare values for SQL
        If strTsmNode IsNot Nothing Then
            strTsmNode = strTsmNode.Replace("'", "''")
        End If
        If strTsmPassword IsNot Nothing Then
            ' Encryption comes before quote doubling, so the doubled quotes belong only to the SQL
            ' literal and the table stores the encrypted text unchanged.
            strTsmPassword = Server.Extended.EncryptKey(strTsmPassword).Replace("'", "''")
        End If
        ' A Nothing argument skips its replacement and concatenates as an empty string, so it is
        ' written as N''.
        If strTsmOptionFile IsNot Nothing Then
            strTsmOptionFile = strTsmOptionFile.Replace("'", "''")
        End If

        'Add values SQL
        strSQL = "DELETE sqlmanage..[" & BaseTable & "] " & vbNewLine & _
                 "INSERT INTO sqlmanage..[" & BaseTable & _
                 "] (tsm_node, tsm_password, tsm_file, last_update, inherit_defaults) VALUES (N'" & _
                 strTsmNode & "', N'" & _
                 strTsmPassword & "', N'" & _
                 strTsmOptionFile & "', " & _
                 "getdate(), " & _
                 BooleanToBit(bolInheritDefaults) & ")"

        'Execute alter
        Server.Query.ExecuteNonQuery(strSQL, 60, "", Nothing)

        ' Unlike SnmpSettings, values are not trimmed, and last_update is filled by getdate() on
        ' the SQL server. The cache changes only after ExecuteNonQuery returns.
        m_strTsmNode = strNode
        m_strTsmPassword = strPassword
        m_strTsmOptionFile = strOptionFile
        m_bolInehritDefaults = bolInheritDefaults
        m_bolHasSettings = True

    End Sub

    Public Sub ClearValues()

        'Any protected function should always begin by calling validate security routines.
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

        'Execute alter
        Server.Query.ExecuteNonQuery("DELETE sqlmanage..[" & BaseTable & "]", 60, "", Nothing)

        m_strTsmNode = ""
        m_strTsmPassword = ""
        m_strTsmOptionFile = ""
        ' ClearValues leaves InheritDefaults False, whereas an empty or unreadable table loads as
        ' True.
        m_bolInehritDefaults = False
        m_bolHasSettings = False

    End Sub

    Public ReadOnly Property ManagementClass() As TsmManagementClassCollection
        Get
            ' Each read creates a new collection and so runs the enumeration procedure again; keep
            ' the result if it is needed more than once.
            Return New TsmManagementClassCollection(Server)
        End Get
    End Property

End Class
