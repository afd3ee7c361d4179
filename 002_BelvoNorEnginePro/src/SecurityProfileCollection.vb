' Holds the repository's security profiles in memory, keyed by profile name. Each profile has one
' PrivilegeServer entry per server name it grants on, and the name --ALL SERVERS-- stands for
' every server. The constructor fills the collection from sqlmanage..ET_PRIVILEGES by passing each
' row through UpdateProfile, so a profile's state is built up row by row. VerifyDefaultProfiles
' seeds the ReadOnly, Operator and Administrator roles from fixed privilege sets.
' VerifyAllProfiles verifies each profile, deletes table rows for profiles and servers no longer
' in the collection, then reloads, so memory and table agree again.
Imports BelvoNor.Engine.Base

Public Class SecurityProfileCollection

#Region "Declarations"
    ''' <summary>
    ''' Server key meaning every server; a NULL privilege_server is also loaded under this key.
    ''' SecurityValidation compares against the same text, so the two constants must stay identical.
    ''' </summary>
    Private Const c_strPrivilegeAllServers As String = "--ALL SERVERS--"
    ''' <summary>
    ''' Display text for "no AD group"; UpdateProfile stores it as an empty group name instead.
    ''' </summary>
    Private Const c_strADGroupNone As String = "- NONE -"

    Private m_objServer As SQLServer
    ''' <summary>
    ''' Uses the default string comparer, so profile names are case-sensitive: "Operator" and
    ''' "operator" would become two separate profiles.
    ''' </summary>
    Private m_dicSecurityProfiles As SortedDictionary(Of String, SecurityProfile)
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Loading is eager, so constructing the collection already runs the ET_PRIVILEGES query, sent
    ''' through the server collection's SqlManageServer rather than through objServer's own query
    ''' object.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer)
        m_objServer = objServer

        LoadProfiles()
    End Sub
#End Region

#Region "Properties"
    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property
    ''' <summary>
    ''' Created lazily on first access, so LoadProfiles during construction and every caller always
    ''' get a dictionary, never Nothing.
    ''' </summary>
    Public ReadOnly Property Profiles() As SortedDictionary(Of String, SecurityProfile)
        Get
            If m_dicSecurityProfiles Is Nothing Then m_dicSecurityProfiles = New SortedDictionary(Of String, SecurityProfile)

            Return m_dicSecurityProfiles
        End Get
    End Property
#End Region

#Region "Load Profiles"
    Private Sub LoadProfiles()
        ' Clearing first makes each load a full replacement; without it, the reload in
        ' VerifyAllProfiles would keep profiles whose rows had just been deleted.
        Profiles.Clear()

        ' One row carries one privilege of one profile on one server, so a profile with 11
        ' privileges on 2 servers arrives as 22 rows that UpdateProfile merges. NULL text columns
        ' become "", a NULL privilege_value becomes 0 and a NULL privilege_server becomes the
        ' all-servers key.
        For Each objDataRow As DataRow In Server.ServerCollection.SqlManageServer.Query.ExecuteDataSelect("SELECT * FROM sqlmanage..ET_PRIVILEGES", 60, "", True, Nothing).Rows
            UpdateProfile(SQLManageModule.IgnoreNullString(objDataRow("profile_type"), ""), SQLManageModule.IgnoreNullString(objDataRow("privilege_name"), ""), SQLManageModule.IgnoreNullInteger(objDataRow("privilege_value"), 0), SQLManageModule.IgnoreNullString(objDataRow("ad_group_name"), ""), SQLManageModule.IgnoreNullString(objDataRow("privilege_server"), c_strPrivilegeAllServers))
        Next
    End Sub
#End Region

#Region "Add Profile"
    ''' <summary>
    ''' Merges one privilege setting, creating the profile and its server entry the first time they
    ''' are seen. The group name is overwritten whenever it differs, so if rows of one profile carry
    ''' different ad_group_name values, the last row processed wins.
    ''' </summary>
    Public Sub UpdateProfile(ByVal strProfileName As String, ByVal strPrivilegeName As String, ByVal enuPrivilegeValue As Privileges.EnabledDisabledEnum, ByVal strADGroupName As String, ByVal strPrivilegeServer As String)
        ' Example: "- NONE -" becomes "", the value the browsing and repository checks in
        ' SecurityValidation skip as "no group".
        If strADGroupName = c_strADGroupNone Then strADGroupName = ""

        If Profiles.ContainsKey(strProfileName) Then
            If Profiles(strProfileName).ADGroupName <> strADGroupName Then Profiles(strProfileName).ADGroupName = strADGroupName
        Else
            Profiles.Add(strProfileName, New SecurityProfile(Server, strProfileName, strADGroupName))
        End If

        'QA ensures user or AppAdmins have lock-out scenario, by allowing user the ability to remove thiers AppAdmins rights, then funneling syspreps and other role=AppAdmin=true scenarios
        'Needed to add code to prevent possibility of manipulating the code to reset AppAdmins values in the database
        If strProfileName = SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
            ' The match is on the enum name's text and is exact and case-sensitive, so a profile
            ' named "administrator" would not be forced to Enabled.
            enuPrivilegeValue = Privileges.EnabledDisabledEnum.Enabled
        End If

        ' A new server entry starts from a fresh Privileges object for this profile and server,
        ' which SetProperty below then fills one privilege per row.
        If Not Profiles(strProfileName).PrivilegeServers.ContainsKey(strPrivilegeServer) Then Profiles(strProfileName).PrivilegeServers.Add(strPrivilegeServer, New PrivilegeServer(Server, Profiles(strProfileName), strPrivilegeServer, New Privileges(strProfileName, strPrivilegeServer)))
        ' The privilege is addressed by the name text taken from the row, so privilege_name values
        ' in the table must match the names SetProperty recognizes.
        Profiles(strProfileName).PrivilegeServers(strPrivilegeServer).Privileges.SetProperty(strPrivilegeName, enuPrivilegeValue)
    End Sub
#End Region

#Region "Verify Profiles"
    ''' <summary>
    ''' With no profiles at all, adds ReadOnly, Operator and Administrator, each granted on all
    ''' servers. With profiles present but no Administrator, adds only Administrator. Otherwise it
    ''' only re-verifies the existing Administrator. Seeded roles get an empty AD group, and
    ''' existing ReadOnly or Operator profiles are not altered here.
    ''' </summary>
    Public Sub VerifyDefaultProfiles()
        If Profiles.Count = 0 Then
            Profiles.Add(SecurityProfile.DefaultRoleEnum.ReadOnly.ToString, New SecurityProfile(Server, SecurityProfile.DefaultRoleEnum.ReadOnly.ToString, ""))
            Profiles(SecurityProfile.DefaultRoleEnum.ReadOnly.ToString).PrivilegeServers.Add(c_strPrivilegeAllServers, New PrivilegeServer(Server, Profiles(SecurityProfile.DefaultRoleEnum.ReadOnly.ToString), c_strPrivilegeAllServers, RoleReadonly))
            Profiles(SecurityProfile.DefaultRoleEnum.ReadOnly.ToString).VerifyProfile()

            Profiles.Add(SecurityProfile.DefaultRoleEnum.Operator.ToString, New SecurityProfile(Server, SecurityProfile.DefaultRoleEnum.Operator.ToString, ""))
            Profiles(SecurityProfile.DefaultRoleEnum.Operator.ToString).PrivilegeServers.Add(c_strPrivilegeAllServers, New PrivilegeServer(Server, Profiles(SecurityProfile.DefaultRoleEnum.Operator.ToString), c_strPrivilegeAllServers, RoleOperator))
            Profiles(SecurityProfile.DefaultRoleEnum.Operator.ToString).VerifyProfile()

            Profiles.Add(SecurityProfile.DefaultRoleEnum.Administrator.ToString, New SecurityProfile(Server, SecurityProfile.DefaultRoleEnum.Administrator.ToString, ""))
            Profiles(SecurityProfile.DefaultRoleEnum.Administrator.ToString).PrivilegeServers.Add(c_strPrivilegeAllServers, New PrivilegeServer(Server, Profiles(SecurityProfile.DefaultRoleEnum.Administrator.ToString), c_strPrivilegeAllServers, RoleAdministrator))
            Profiles(SecurityProfile.DefaultRoleEnum.Administrator.ToString).VerifyProfile()
        ElseIf Not Server.SQLManage.SecurityProfiles.Profiles.ContainsKey(SecurityProfile.DefaultRoleEnum.Administrator.ToString) Then
            Profiles.Add(SecurityProfile.DefaultRoleEnum.Administrator.ToString, New SecurityProfile(Server, SecurityProfile.DefaultRoleEnum.Administrator.ToString, ""))
            Profiles(SecurityProfile.DefaultRoleEnum.Administrator.ToString).PrivilegeServers.Add(c_strPrivilegeAllServers, New PrivilegeServer(Server, Profiles(SecurityProfile.DefaultRoleEnum.Administrator.ToString), c_strPrivilegeAllServers, RoleAdministrator))
            Profiles(SecurityProfile.DefaultRoleEnum.Administrator.ToString).VerifyProfile()
        Else
            Profiles(SecurityProfile.DefaultRoleEnum.Administrator.ToString).VerifyProfile()
        End If
    End Sub
    ''' <summary>
    ''' Each Get builds a new Privileges object, so every seeded profile owns its own instance.
    ''' ReadOnly has all 11 privileges disabled.
    ''' </summary>
    Private ReadOnly Property RoleReadonly() As Privileges
        Get
            Dim objPrivileges As New Privileges(SecurityProfile.DefaultRoleEnum.ReadOnly.ToString, c_strPrivilegeAllServers)

            objPrivileges.DatabaseController = Privileges.EnabledDisabledEnum.Disabled
            objPrivileges.DatabaseAdministrator = Privileges.EnabledDisabledEnum.Disabled
            objPrivileges.ServerController = Privileges.EnabledDisabledEnum.Disabled
            objPrivileges.ServerAdministrator = Privileges.EnabledDisabledEnum.Disabled
            objPrivileges.MaintenanceController = Privileges.EnabledDisabledEnum.Disabled
            objPrivileges.MaintenanceAdministrator = Privileges.EnabledDisabledEnum.Disabled
            objPrivileges.NotificationController = Privileges.EnabledDisabledEnum.Disabled
            objPrivileges.NotificationAdministrator = Privileges.EnabledDisabledEnum.Disabled
            objPrivileges.MultiServerScripting = Privileges.EnabledDisabledEnum.Disabled
            objPrivileges.DisasterRecoveryManager = Privileges.EnabledDisabledEnum.Disabled
            objPrivileges.GlobalSettingsManagement = Privileges.EnabledDisabledEnum.Disabled

            Return objPrivileges
        End Get
    End Property
    ''' <summary>
    ''' Operator enables the four Controller privileges and MultiServerScripting, and leaves the six
    ''' others (the four Administrator ones, DisasterRecoveryManager and GlobalSettingsManagement)
    ''' disabled.
    ''' </summary>
    Private ReadOnly Property RoleOperator() As Privileges
        Get
            Dim objPrivileges As New Privileges(SecurityProfile.DefaultRoleEnum.Operator.ToString, c_strPrivilegeAllServers)

            objPrivileges.DatabaseController = Privileges.EnabledDisabledEnum.Enabled
            objPrivileges.DatabaseAdministrator = Privileges.EnabledDisabledEnum.Disabled
            objPrivileges.ServerController = Privileges.EnabledDisabledEnum.Enabled
            objPrivileges.ServerAdministrator = Privileges.EnabledDisabledEnum.Disabled
            objPrivileges.MaintenanceController = Privileges.EnabledDisabledEnum.Enabled
            objPrivileges.MaintenanceAdministrator = Privileges.EnabledDisabledEnum.Disabled
            objPrivileges.NotificationController = Privileges.EnabledDisabledEnum.Enabled
            objPrivileges.NotificationAdministrator = Privileges.EnabledDisabledEnum.Disabled
            objPrivileges.MultiServerScripting = Privileges.EnabledDisabledEnum.Enabled
            objPrivileges.DisasterRecoveryManager = Privileges.EnabledDisabledEnum.Disabled
            objPrivileges.GlobalSettingsManagement = Privileges.EnabledDisabledEnum.Disabled

            Return objPrivileges
        End Get
    End Property
    ''' <summary>
    ''' Administrator enables all 11, the same state UpdateProfile enforces when loading this
    ''' profile.
    ''' </summary>
    Private ReadOnly Property RoleAdministrator() As Privileges
        Get
            Dim objPrivileges As New Privileges(SecurityProfile.DefaultRoleEnum.Administrator.ToString, c_strPrivilegeAllServers)

            objPrivileges.DatabaseController = Privileges.EnabledDisabledEnum.Enabled
            objPrivileges.DatabaseAdministrator = Privileges.EnabledDisabledEnum.Enabled
            objPrivileges.ServerController = Privileges.EnabledDisabledEnum.Enabled
            objPrivileges.ServerAdministrator = Privileges.EnabledDisabledEnum.Enabled
            objPrivileges.MaintenanceController = Privileges.EnabledDisabledEnum.Enabled
            objPrivileges.MaintenanceAdministrator = Privileges.EnabledDisabledEnum.Enabled
            objPrivileges.NotificationController = Privileges.EnabledDisabledEnum.Enabled
            objPrivileges.NotificationAdministrator = Privileges.EnabledDisabledEnum.Enabled
            objPrivileges.MultiServerScripting = Privileges.EnabledDisabledEnum.Enabled
            objPrivileges.DisasterRecoveryManager = Privileges.EnabledDisabledEnum.Enabled
            objPrivileges.GlobalSettingsManagement = Privileges.EnabledDisabledEnum.Enabled

            Return objPrivileges
        End Get
    End Property
    ''' <summary>
    ''' Order matters. Each profile is verified first, then its rows for servers it no longer lists
    ''' are deleted, then rows of profiles no longer present are deleted, and finally the collection
    ''' is reloaded from what the table still holds.
    ''' </summary>
    Public Sub VerifyAllProfiles()
        Dim strProfileNameList As String = ""

        For Each objSecurityProfile As SecurityProfile In Profiles.Values
            objSecurityProfile.VerifyProfile()

            Dim strServerList As String = ""
            For Each objPrivilegeServer As PrivilegeServer In objSecurityProfile.PrivilegeServers.Values
                If strServerList <> "" Then strServerList &= ", "
                ' Builds a T-SQL list of N'' literals with embedded quotes doubled; servers SQL1
                ' and A'B give N'SQL1', N'A''B'.
                strServerList &= "N'" & Replace(objPrivilegeServer.Name, "'", "''") & "'"
            Next

            ' Skipped when the profile has no server entries, because NOT IN () is invalid SQL;
            ' that profile's rows are then left as they are.
            If strServerList <> "" Then
                Server.Query.ExecuteNonQuery("DELETE sqlmanage..ET_PRIVILEGES WHERE profile_type = N'" & Replace(objSecurityProfile.Name, "'", "''") & "' AND privilege_server NOT IN (" & strServerList & ")", 60, "", Nothing)
            End If

            If strProfileNameList <> "" Then strProfileNameList &= ", "
            strProfileNameList &= "N'" & Replace(objSecurityProfile.Name, "'", "''") & "'"
        Next

        ' Guarded the same way: with an empty collection no DELETE is issued at all.
        If strProfileNameList <> "" Then
            Server.Query.ExecuteNonQuery("DELETE sqlmanage..ET_PRIVILEGES WHERE profile_type NOT IN (" & strProfileNameList & ")", 60, "", Nothing)
        End If

        ' Reload so the collection reflects exactly the rows now in the table.
        LoadProfiles()
    End Sub
#End Region

End Class
