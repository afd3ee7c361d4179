' Holds one server's SNMP settings, which are read from and written to a single-row table in the
' sqlmanage database whose name the caller passes in. The constructor stores the server and table
' name and loads the first row at once, so the properties reflect the table as of construction or
' of the last write through this object. SetValues checks the ServerAdministrator privilege and
' then hands off to SetValuesSecure, which checks activation and replaces the table's contents
' with one row; ClearValues empties the table. The properties read only the cached fields, and
' each write path updates those fields only after its SQL call returns.
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Base.SQLManageModule

Public Class SnmpSettings

    Private m_objServer As SQLServer
    Private m_strBaseTable As String
    Private m_strCommunity As String
    Private m_intPort As Integer
    Private m_strSnmpHostName As String
    Private m_bolInehritDefaults As Boolean
    ''' <summary>
    ''' True only after a row was loaded or written; it stays False when the table is empty, when
    ''' loading fails and after ClearValues.
    ''' </summary>
    Private m_bolHasSettings As Boolean
    Private m_strServerName As String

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

    Public ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property

    Public ReadOnly Property Community() As String
        Get
            Return m_strCommunity
        End Get
    End Property

    Public ReadOnly Property Port() As Integer
        Get
            ' A field value of 0 (Nothing for Integer) is reported as 162, so an empty table, a
            ' failed load, ClearValues or a stored port of 0 all give Port = 162.
            If m_intPort = Nothing Then Return 162
            Return m_intPort
        End Get
    End Property

    Public ReadOnly Property SnmpHost() As String
        Get
            Return m_strSnmpHostName
        End Get
    End Property

    Public Sub New(ByRef objServer As SQLServer, ByVal strBaseTable As String)

        'Parameter checks
        If Trim(strBaseTable) = "" Then Throw New Exception("Base table is invalid")

        'Set values
        m_objServer = objServer
        m_strBaseTable = strBaseTable

        'Load values
        LoadValues()

    End Sub

    Private Sub LoadValues()

        Dim myRow As DataRow

        ' An empty table leaves the fields at their initial values: strings Nothing, port 0
        ' (reported as 162), InheritDefaults False and HasSettings False. Any query error is
        ' swallowed and replaced by blank values with InheritDefaults True.
        Try
            'Load server values
            For Each myRow In Server.Query.ExecuteDataSelect( _
                                 "SELECT DISTINCT TOP 1 [sql_server_name], [snmp_host_name], [snmp_port], [snmp_community], [inherit_defaults] FROM sqlmanage..[" & BaseTable & "]", _
                                 60, "", True, Nothing).Rows
                m_strServerName = IgnoreNullString(myRow("sql_server_name"), "")
                m_strSnmpHostName = IgnoreNullString(myRow("snmp_host_name"), "")
                ' Null columns fall back to port 162 and community "public"; the other strings
                ' fall back to empty.
                m_intPort = IgnoreNullInteger(myRow("snmp_port"), 162)
                m_strCommunity = IgnoreNullString(myRow("snmp_community"), "public")
                m_bolInehritDefaults = IgnoreNullBoolean(myRow("inherit_defaults"), False)
                m_bolHasSettings = True

                Exit For
            Next
        Catch e As Exception
            m_strServerName = ""
            m_strCommunity = ""
            m_intPort = Nothing
            m_strSnmpHostName = ""
            m_bolInehritDefaults = True
            m_bolHasSettings = False

        End Try

    End Sub

    Public Sub SetValues _
        (ByVal strServerName As String, _
         ByVal strCommunity As String, _
         ByVal intPort As Integer, _
         ByVal strHostName As String, _
         ByVal bolInheritDefaults As Boolean)

        'This function should always start running the validation function
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

        ' Callers that have already checked privileges can call SetValuesSecure directly, which
        ' skips the ServerAdministrator check but keeps the activation check.
        SetValuesSecure(strServerName, strCommunity, intPort, strHostName, bolInheritDefaults)

    End Sub

    Public Sub SetValuesSecure _
        (ByVal strServerName As String, _
         ByVal strCommunity As String, _
         ByVal intPort As Integer, _
         ByVal strHostName As String, _
         ByVal bolInheritDefaults As Boolean)

        'Declare variables
        Dim strSQL As String

        'Do necessary activation validations
        If Not Server.SQLManage.IsSQLManageServer Then
            ' Activation is required only when this server is not itself the SQLManage server.
            If Not Server.SQLManage.Activation.Valid Then Throw New Exception( _
                "Activation error: " & Server.SQLManage.Activation.Message)
        End If                 'If Not Server.SQLManage.IsSQLManageServer

        'Add values SQL
        strSQL = "DELETE sqlmanage..[" & BaseTable & "] " & vbNewLine & _
                 "INSERT INTO sqlmanage..[" & BaseTable & _
                 "] (sql_server_name, snmp_host_name, snmp_port, snmp_community, inherit_defaults) " & vbNewLine & _
                 " VALUES (N'" & _
                 Trim(strServerName).Replace("'", "''") & "', N'" & _
                 Trim(strHostName).Replace("'", "''") & "', " & _
                 intPort & ", N'" & _
                 Trim(strCommunity).Replace("'", "''") & "', " & _
                 BooleanToBit(bolInheritDefaults) & ")"

        'Execute alter
        Server.Query.ExecuteNonQuery(strSQL, 60, "", Nothing)

        '.Add values
        m_strServerName = strServerName
        ' The DELETE/INSERT batch replaces every row with one row whose strings were trimmed and
        ' had single quotes doubled. The cache, however, keeps the arguments as passed, so a host
        ' of " srv " is stored as "srv" while SnmpHost returns " srv " until a reload.
        m_strSnmpHostName = strHostName
        m_intPort = intPort
        m_strCommunity = strCommunity
        m_bolInehritDefaults = bolInheritDefaults
        m_bolHasSettings = True

    End Sub

    Public Sub ClearValues()

        'This function should always start running the validation function
        Server.ValidateSecurity(PrivilegesBASE.PrivilegesEnum.ServerAdministrator, True)

        ' Removes every row, so a later load of this table finds no settings.
        Server.Query.ExecuteNonQuery("DELETE sqlmanage..[" & BaseTable & "]", 60, "", Nothing)

        'Zero values
        m_strServerName = ""
        m_strCommunity = ""
        m_intPort = Nothing
        m_strSnmpHostName = ""
        ' InheritDefaults becomes False here, whereas a failed load sets it True.
        m_bolInehritDefaults = False
        m_bolHasSettings = False

    End Sub

End Class
