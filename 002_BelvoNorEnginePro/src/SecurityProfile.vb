''' <summary>
''' Represents a named security profile: its optional AD group, its per-server Privileges kept in
''' PrivilegeServers, and the SQL that makes the sqlmanage..ET_PRIVILEGES rows match them. Callers
''' fill PrivilegeServers with entries keyed by server name and then call VerifyProfile.
''' VerifyProfile deletes rows for servers no longer listed, then inserts or updates one row per
''' privilege property per server. When an all-servers entry exists, only its rows are written and
''' all of the profile's server-specific rows are deleted. The profile named Administrator is stored
''' with every privilege enabled and cannot be removed.
''' </summary>
Public Class SecurityProfile

    ''' <summary>
    ''' Same all-servers marker as in Privileges. Dictionary keys and privilege_server values must
    ''' use this exact text.
    ''' </summary>
    Private Const c_strPrivilegeAllServers As String = "--ALL SERVERS--"
    ''' <summary>
    ''' Text that stands for "no AD group"; the ADGroupName setter stores it as an empty string.
    ''' </summary>
    Private Const c_strADGroupNone As String = "- NONE -"

    Private m_objServer As SQLServer
    Private m_strProfileName As String
    Private m_bolIsUserNemeber As Boolean = False
    Private m_bolIsUserAdmin As Boolean = False
    Private m_strADGroupName As String
    ''' <summary>
    ''' Keyed by server name. PrivilegeServer.Remove deletes by its own Name, so each key should
    ''' equal its entry's Name. The dictionary is created lazily by PrivilegeServers.
    ''' </summary>
    Private m_dicPrivilegeServers As Generic.Dictionary(Of String, PrivilegeServer)

    ''' <summary>
    ''' Administrator.ToString is compared with profile names here and in Privileges. A profile is
    ''' therefore treated as the administrator role only because it is named "Administrator".
    ''' </summary>
    Public Enum DefaultRoleEnum
        [ReadOnly] = 0
        [Operator] = 1
        Administrator = 2
    End Enum

#Region "Constrcutors"

    Public Sub New(ByRef objServer As SQLServer, ByVal strProfileName As String, ByVal strADGroupName As String)
        m_objServer = objServer
        m_strProfileName = strProfileName
        m_strADGroupName = strADGroupName
    End Sub

#End Region


    Private ReadOnly Property Server As SQLServer
        Get
            Return m_objServer
        End Get
    End Property


    Public Property ADGroupName As String
        Get
            Return m_strADGroupName
        End Get
        Set(ByVal value As String)
            ' Trim is used only for the comparison. " - NONE - " becomes an empty string, but any
            ' other value is stored with its spaces kept.
            If Trim(value) = c_strADGroupNone Then
                value = ""
            End If
            m_strADGroupName = value
        End Set
    End Property

    Public ReadOnly Property Name As String
        Get
            Return m_strProfileName
        End Get
    End Property


    ''' <summary>
    ''' Doubles single quotes so a value can sit inside an N'...' literal in the generated SQL; for
    ''' example, it's becomes it''s.
    ''' </summary>
    Private Shared Function SqlText(ByVal strValue As String) As String
        Return Replace(strValue, "'", "''")
    End Function


    Public Sub VerifyProfile()
        Dim lstPrivilegeDefinitions As Reflection.PropertyInfo() = GetType(Privileges).GetProperties
        Dim enuPrivilegeValue As Privileges.EnabledDisabledEnum = Privileges.EnabledDisabledEnum.Disabled
        Dim strADGroupName As String
        Dim strSQLScriptToInsertIfNotExist As New System.Text.StringBuilder
        Dim strPrivilegeServerNames As New System.Text.StringBuilder
        ' Stays empty unless ADGroupName differs from the none marker. When there is no group, an
        ' empty string is written to ad_group_name.
        strADGroupName = ""
        ' When an all-servers entry exists, only that entry's privileges are written, and any
        ' per-server entries in the dictionary are ignored.
        If PrivilegeServers.ContainsKey(c_strPrivilegeAllServers) Then
            For Each piPrivilegeDefinition As System.Reflection.PropertyInfo In PrivilegeServers.Item(c_strPrivilegeAllServers).Privileges.GetType.GetProperties
                ' The Administrator profile is written as Enabled for every privilege, whatever
                ' its Privileges object holds.
                If Me.Name = SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
                    enuPrivilegeValue = Privileges.EnabledDisabledEnum.Enabled
                Else
                    enuPrivilegeValue = piPrivilegeDefinition.GetValue(PrivilegeServers.Item(c_strPrivilegeAllServers).Privileges, Nothing)
                End If
                If Me.ADGroupName <> c_strADGroupNone Then
                    strADGroupName = Me.ADGroupName
                End If
                ' Each property yields an IF NOT EXISTS insert, or else an update that runs only
                ' when the stored value or AD group differs, so rerunning with unchanged data
                ' changes nothing. The enum is concatenated unquoted.
                strSQLScriptToInsertIfNotExist.AppendLine("IF NOT EXISTS (SELECT * FROM sqlmanage..ET_PRIVILEGES WHERE profile_type = N'" & SqlText(Me.Name) & "' AND privilege_name = N'" & piPrivilegeDefinition.Name & "' AND privilege_server = N'" & c_strPrivilegeAllServers & "') " & vbCrLf & _
                                  "BEGIN " & vbCrLf & _
                                  " INSERT INTO sqlmanage..ET_PRIVILEGES (profile_type, privilege_name, privilege_value, ad_group_name, privilege_server) " & vbCrLf & _
                                  "  VALUES (N'" & SqlText(Me.Name) & "', N'" & piPrivilegeDefinition.Name & "', " & enuPrivilegeValue & ", N'" & SqlText(strADGroupName) & "', N'" & c_strPrivilegeAllServers & "') " & vbCrLf & _
                                  "END " & vbCrLf & _
                                  " ELSE " & vbCrLf & _
                                  "BEGIN " & vbCrLf & _
                                  " IF ((SELECT TOP 1 privilege_value FROM sqlmanage..ET_PRIVILEGES WHERE profile_type = N'" & SqlText(Me.Name) & "' AND privilege_name = N'" & piPrivilegeDefinition.Name & "' AND privilege_server = N'" & c_strPrivilegeAllServers & "') != " & enuPrivilegeValue & ") OR ((SELECT TOP 1 ad_group_name FROM sqlmanage..ET_PRIVILEGES WHERE profile_type = N'" & SqlText(Me.Name) & "' AND privilege_name = N'" & piPrivilegeDefinition.Name & "' AND privilege_server = N'" & c_strPrivilegeAllServers & "') != N'" & SqlText(strADGroupName) & "') " & vbCrLf & _
                                  "  UPDATE sqlmanage..ET_PRIVILEGES SET privilege_value = " & enuPrivilegeValue & ", ad_group_name = N'" & SqlText(strADGroupName) & "' WHERE profile_type = N'" & SqlText(Me.Name) & "' AND privilege_name = N'" & piPrivilegeDefinition.Name & "' AND privilege_server = N'" & c_strPrivilegeAllServers & "' " & vbCrLf & _
                                  "END")
            Next
            ' Runs at once, before the batched script, and removes every row of this profile that
            ' belongs to a specific server.
            Server.Query.ExecuteNonQuery("DELETE sqlmanage..ET_PRIVILEGES WHERE profile_type = N'" & SqlText(Me.Name) & "' AND privilege_server != N'" & c_strPrivilegeAllServers & "'", 60, "", Nothing)
        Else
            ' Without an all-servers entry, each listed server is written in turn. An empty
            ' dictionary builds no script and deletes nothing.
            For Each pcPrivilegeServer As PrivilegeServer In Me.PrivilegeServers.Values
                For Each piPrivilegeDefinition As System.Reflection.PropertyInfo In pcPrivilegeServer.Privileges.GetType.GetProperties
                    If Me.Name = SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
                        enuPrivilegeValue = Privileges.EnabledDisabledEnum.Enabled
                    Else
                        enuPrivilegeValue = piPrivilegeDefinition.GetValue(pcPrivilegeServer.Privileges, Nothing)
                    End If
                    If Me.ADGroupName <> c_strADGroupNone Then
                        strADGroupName = Me.ADGroupName
                    End If
                    strSQLScriptToInsertIfNotExist.AppendLine("IF NOT EXISTS (SELECT * FROM sqlmanage..ET_PRIVILEGES WHERE profile_type = N'" & SqlText(Me.Name) & "' AND privilege_name = N'" & piPrivilegeDefinition.Name & "' AND privilege_server = N'" & SqlText(pcPrivilegeServer.Name) & "') " & vbCrLf & _
                                      "BEGIN " & vbCrLf & _
                                      " INSERT INTO sqlmanage..ET_PRIVILEGES (profile_type, privilege_name, privilege_value, ad_group_name, privilege_server) " & vbCrLf & _
                                      "  VALUES (N'" & SqlText(Me.Name) & "', N'" & piPrivilegeDefinition.Name & "', " & enuPrivilegeValue & ", N'" & SqlText(strADGroupName) & "', N'" & SqlText(pcPrivilegeServer.Name) & "') " & vbCrLf & _
                                      "END " & vbCrLf & _
                                      " ELSE " & vbCrLf & _
                                      "BEGIN " & vbCrLf & _
                                      " IF ((SELECT TOP 1 privilege_value FROM sqlmanage..ET_PRIVILEGES WHERE profile_type = N'" & SqlText(Me.Name) & "' AND privilege_name = N'" & piPrivilegeDefinition.Name & "' AND privilege_server = N'" & SqlText(pcPrivilegeServer.Name) & "') != " & enuPrivilegeValue & ") OR ((SELECT TOP 1 ad_group_name FROM sqlmanage..ET_PRIVILEGES WHERE profile_type = N'" & SqlText(Me.Name) & "' AND privilege_name = N'" & piPrivilegeDefinition.Name & "' AND privilege_server = N'" & SqlText(pcPrivilegeServer.Name) & "') != N'" & SqlText(strADGroupName) & "') " & vbCrLf & _
                                      "  UPDATE sqlmanage..ET_PRIVILEGES SET privilege_value = " & enuPrivilegeValue & ", ad_group_name = N'" & SqlText(strADGroupName) & "' WHERE profile_type = N'" & SqlText(Me.Name) & "' AND privilege_name = N'" & piPrivilegeDefinition.Name & "' AND privilege_server = N'" & SqlText(pcPrivilegeServer.Name) & "' " & vbCrLf & _
                                      "END")
                Next
                ' Builds the NOT IN list; for example, servers SRV1 and SRV2 give N'SRV1',
                ' N'SRV2'.
                If strPrivilegeServerNames.ToString <> "" Then strPrivilegeServerNames.Append(", ")
                strPrivilegeServerNames.Append("N'" & SqlText(pcPrivilegeServer.Name) & "'")
            Next
            ' Skipped when no servers are listed, because an empty NOT IN () is not valid T-SQL.
            If strPrivilegeServerNames.ToString <> "" Then
                ' Deletes rows for servers dropped from the dictionary, including earlier
                ' all-servers rows once that entry is gone.
                Server.Query.ExecuteNonQuery("DELETE sqlmanage..ET_PRIVILEGES WHERE profile_type = N'" & SqlText(Me.Name) & "' AND privilege_server NOT IN (" & strPrivilegeServerNames.ToString & ")", 60, "", Nothing)
            End If
        End If
        ' Every insert and update is sent as one batch, after the delete has already run.
        If strSQLScriptToInsertIfNotExist.ToString <> "" Then
            Server.Query.ExecuteNonQuery(strSQLScriptToInsertIfNotExist.ToString, 60, "", Nothing)
        End If
    End Sub


    ''' <summary>
    ''' The Administrator check comes first, so that profile is never removed. Any other name is
    ''' removed from the owning collection only if present, and stored ET_PRIVILEGES rows are not
    ''' touched here.
    ''' </summary>
    Public Sub Remove()
        If Name = SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
            Throw New Exception("Administrator profile cannot be removed")
        End If
        If Server.SQLManage.SecurityProfiles.Profiles.ContainsKey(Name) Then
            Server.SQLManage.SecurityProfiles.Profiles.Remove(Name)
        End If
    End Sub

    ''' <summary>
    ''' Created on first access, so callers always get a dictionary they can fill before calling
    ''' VerifyProfile.
    ''' </summary>
    Public ReadOnly Property PrivilegeServers As Generic.Dictionary(Of String, PrivilegeServer)
        Get
            If m_dicPrivilegeServers Is Nothing Then
                m_dicPrivilegeServers = New Generic.Dictionary(Of String, PrivilegeServer)
            End If
            Return m_dicPrivilegeServers
        End Get
    End Property


End Class
