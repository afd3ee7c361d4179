''' <summary>
''' Holds one profile's on/off settings for a single privilege server. Each setting is an attributed
''' property, and callers can read and write it by code name or by display name through reflection.
''' Every setter refuses a Disabled request when the profile is named after the Administrator role.
''' Each Controller is paired with an Administrator setting, so that enabling the Administrator also
''' enables the Controller. Global Settings Management can be turned on only for the all-servers
''' entry. Because these rules read the names passed to the second constructor, an instance built
''' with the empty constructor follows only the pairing rules.
''' </summary>
Public Class Privileges
    Inherits Engine.Base.PrivilegesBASE

    ''' <summary>
    ''' Marks the entry that applies to all servers and must equal the identical constant in
    ''' SecurityProfile. GlobalSettingsManagement compares PrivilegeServerName against it, and
    ''' VerifyProfile writes it into privilege_server.
    ''' </summary>
    Private Const c_strPrivilegeAllServers As String = "--ALL SERVERS--"
    ''' <summary>
    ''' Set only by the two-argument constructor. Each setter compares it with the Administrator
    ''' role name, so Nothing from the empty constructor never matches.
    ''' </summary>
    Private m_strSecurityProfileName As String
    ''' <summary>
    ''' GlobalSettingsManagement compares this with the all-servers name. In VB a Nothing string
    ''' compares equal to an empty string, so an unset name counts as a specific server.
    ''' </summary>
    Private m_strPrivilegeServerName As String
    ''' <summary>
    ''' Every backing field starts at Disabled (0), the enum default, until a setter changes it.
    ''' </summary>
    Private m_enuDatabaseController As EnabledDisabledEnum
    Private m_enuDatabaseAdministrator As EnabledDisabledEnum
    Private m_enuServerController As EnabledDisabledEnum
    Private m_enuServerAdministrator As EnabledDisabledEnum
    Private m_enuMaintenanceController As EnabledDisabledEnum
    Private m_enuMaintenanceAdministrator As EnabledDisabledEnum
    Private m_enuNotificationController As EnabledDisabledEnum
    Private m_enuNotificationAdministrator As EnabledDisabledEnum
    Private m_enuMultiServerScripting As EnabledDisabledEnum
    Private m_enuDisasterRecoveryManager As EnabledDisabledEnum
    Private m_enuGlobalSettingsManagement As EnabledDisabledEnum


    ''' <summary>
    ''' SecurityProfile.VerifyProfile writes these numeric values into the privilege_value column,
    ''' so renumbering them would change the meaning of stored data.
    ''' </summary>
    Public Enum EnabledDisabledEnum
        Disabled = 0
        Enabled = 1
    End Enum


#Region "Constrcutors"

    ''' <summary>
    ''' Leaves both names Nothing, which turns off the Administrator guard and keeps
    ''' GlobalSettingsManagement Disabled.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal strSecurityProfileName As String, ByVal strPrivilegeServerName As String)
        m_strSecurityProfileName = strSecurityProfileName
        m_strPrivilegeServerName = strPrivilegeServerName
    End Sub

#End Region

    Private ReadOnly Property SecurityProfileName As String
        Get
            Return m_strSecurityProfileName
        End Get
    End Property

    Private ReadOnly Property PrivilegeServerName As String
        Get
            Return m_strPrivilegeServerName
        End Get
    End Property


    <System.ComponentModel.DisplayName("Database Controller")> _
    <System.ComponentModel.Category("Security")> _
    <System.ComponentModel.Description("View database management center and perform immediate database actions (backup/shrink/reindex...etc)")> _
    Public Property DatabaseController As EnabledDisabledEnum
        Get
            Return m_enuDatabaseController
        End Get
        Set(ByVal value As EnabledDisabledEnum)
            ' A Disabled request is ignored when the profile is named "Administrator", so that
            ' profile cannot lose this privilege. An Enabled request still goes through.
            If value = EnabledDisabledEnum.Disabled AndAlso SecurityProfileName = SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
                Exit Property
            End If
            ' While DatabaseAdministrator is Enabled the Controller cannot be disabled. Callers
            ' must disable the Administrator first; disabling in Controller-then-Administrator
            ' order leaves the Controller Enabled.
            If value = EnabledDisabledEnum.Disabled AndAlso DatabaseAdministrator = EnabledDisabledEnum.Enabled Then
                Exit Property
            End If
            m_enuDatabaseController = value
        End Set
    End Property


    <System.ComponentModel.DisplayName("Database Administrator")> _
    <System.ComponentModel.Category("Security")> _
    <System.ComponentModel.Description("View database management center, perform immediate database actions, restore database and change database properties")> _
    Public Property DatabaseAdministrator As EnabledDisabledEnum
        Get
            Return m_enuDatabaseAdministrator
        End Get
        Set(ByVal value As EnabledDisabledEnum)
            If value = EnabledDisabledEnum.Disabled AndAlso SecurityProfileName = SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
                Exit Property
            End If
            ' Disabling the Administrator leaves DatabaseController unchanged. Enabling it writes
            ' the Controller field directly, which skips that setter's guards.
            m_enuDatabaseAdministrator = value
            If value = EnabledDisabledEnum.Enabled Then
                m_enuDatabaseController = EnabledDisabledEnum.Enabled
            End If
        End Set
    End Property


    <System.ComponentModel.DisplayName("Server Controller")> _
    <System.ComponentModel.Category("Security")> _
    <System.ComponentModel.Description("View server management center and scheduled operations")> _
    Public Property ServerController As EnabledDisabledEnum
        Get
            Return m_enuServerController
        End Get
        Set(ByVal value As EnabledDisabledEnum)
            If value = EnabledDisabledEnum.Disabled AndAlso SecurityProfileName = SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
                Exit Property
            End If
            ' Same pairing rule as DatabaseController: the request is ignored while
            ' ServerAdministrator is Enabled.
            If value = EnabledDisabledEnum.Disabled AndAlso ServerAdministrator = EnabledDisabledEnum.Enabled Then
                Exit Property
            End If
            m_enuServerController = value
        End Set
    End Property


    <System.ComponentModel.DisplayName("Server Administrator")> _
    <System.ComponentModel.Category("Security")> _
    <System.ComponentModel.Description("View server management center, view/edit scheduled operations, add/remove databases, control services and modify properties")> _
    Public Property ServerAdministrator As EnabledDisabledEnum
        Get
            Return m_enuServerAdministrator
        End Get
        Set(ByVal value As EnabledDisabledEnum)
            If value = EnabledDisabledEnum.Disabled AndAlso SecurityProfileName = SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
                Exit Property
            End If
            m_enuServerAdministrator = value
            ' Enabling implies ServerController. For example, setting Enabled here leaves both
            ' fields at 1, and a later Disabled here leaves ServerController at 1.
            If value = EnabledDisabledEnum.Enabled Then
                m_enuServerController = EnabledDisabledEnum.Enabled
            End If
        End Set
    End Property


    <System.ComponentModel.DisplayName("Maintenance Controller")> _
    <System.ComponentModel.Category("Security")> _
    <System.ComponentModel.Description("View, attach and detach databases maintenance rules")> _
    Public Property MaintenanceController As EnabledDisabledEnum
        Get
            Return m_enuMaintenanceController
        End Get
        Set(ByVal value As EnabledDisabledEnum)
            If value = EnabledDisabledEnum.Disabled AndAlso SecurityProfileName = SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
                Exit Property
            End If
            ' Kept Enabled for as long as MaintenanceAdministrator is Enabled.
            If value = EnabledDisabledEnum.Disabled AndAlso MaintenanceAdministrator = EnabledDisabledEnum.Enabled Then
                Exit Property
            End If
            m_enuMaintenanceController = value
        End Set
    End Property


    <System.ComponentModel.DisplayName("Maintenance Administrator")> _
    <System.ComponentModel.Category("Security")> _
    <System.ComponentModel.Description("View, attach, detach, create, modify and delete database maintenance rules")> _
    Public Property MaintenanceAdministrator As EnabledDisabledEnum
        Get
            Return m_enuMaintenanceAdministrator
        End Get
        Set(ByVal value As EnabledDisabledEnum)
            If value = EnabledDisabledEnum.Disabled AndAlso SecurityProfileName = SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
                Exit Property
            End If
            m_enuMaintenanceAdministrator = value
            ' Enabling implies MaintenanceController; disabling does not reset it.
            If value = EnabledDisabledEnum.Enabled Then
                m_enuMaintenanceController = EnabledDisabledEnum.Enabled
            End If
        End Set
    End Property


    <System.ComponentModel.DisplayName("Notification Controller")> _
    <System.ComponentModel.Category("Security")> _
    <System.ComponentModel.Description("View, attach and detach server and database notification settings and suites")> _
    Public Property NotificationController As EnabledDisabledEnum
        Get
            Return m_enuNotificationController
        End Get
        Set(ByVal value As EnabledDisabledEnum)
            If value = EnabledDisabledEnum.Disabled AndAlso SecurityProfileName = SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
                Exit Property
            End If
            ' Kept Enabled for as long as NotificationAdministrator is Enabled.
            If value = EnabledDisabledEnum.Disabled AndAlso NotificationAdministrator = EnabledDisabledEnum.Enabled Then
                Exit Property
            End If
            m_enuNotificationController = value
        End Set
    End Property


    <System.ComponentModel.DisplayName("Notification Administrator")> _
    <System.ComponentModel.Category("Security")> _
    <System.ComponentModel.Description("View, attach and detach server and database notification settings, add, modify and remove notification suites")> _
    Public Property NotificationAdministrator As EnabledDisabledEnum
        Get
            Return m_enuNotificationAdministrator
        End Get
        Set(ByVal value As EnabledDisabledEnum)
            If value = EnabledDisabledEnum.Disabled AndAlso SecurityProfileName = SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
                Exit Property
            End If
            m_enuNotificationAdministrator = value
            ' Enabling implies NotificationController; disabling does not reset it.
            If value = EnabledDisabledEnum.Enabled Then
                m_enuNotificationController = EnabledDisabledEnum.Enabled
            End If
        End Set
    End Property


    <System.ComponentModel.DisplayName("Multi-Server Scripting")> _
    <System.ComponentModel.Category("Security")> _
    <System.ComponentModel.Description("Execute TSQL scripts using the multi-server scripting editor")> _
    Public Property MultiServerScripting As EnabledDisabledEnum
        Get
            Return m_enuMultiServerScripting
        End Get
        Set(ByVal value As EnabledDisabledEnum)
            ' This privilege has no Controller/Administrator pair, so only the
            ' Administrator-profile guard applies.
            If value = EnabledDisabledEnum.Disabled AndAlso SecurityProfileName = SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
                Exit Property
            End If
            m_enuMultiServerScripting = value
        End Set
    End Property


    <System.ComponentModel.DisplayName("Disaster Recovery Management")> _
    <System.ComponentModel.Category("Security")> _
    <System.ComponentModel.Description("View, add, modify and remove database disaster recovery plans")> _
    Public Property DisasterRecoveryManager As EnabledDisabledEnum
        Get
            Return m_enuDisasterRecoveryManager
        End Get
        Set(ByVal value As EnabledDisabledEnum)
            ' Only the Administrator-profile guard applies here, with no paired setting.
            If value = EnabledDisabledEnum.Disabled AndAlso SecurityProfileName = SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
                Exit Property
            End If
            m_enuDisasterRecoveryManager = value
        End Set
    End Property


    <System.ComponentModel.DisplayName("Global Settings Management")> _
<System.ComponentModel.Category("Security")> _
<System.ComponentModel.Description("Add/remove managed servers, modify BelvoNor global settings, create/modify alert definition... etc. Notice that this option can only be enabled when applied to ALL SERVERS")> _
    Public Property GlobalSettingsManagement As EnabledDisabledEnum
        Get
            Return m_enuGlobalSettingsManagement
        End Get
        Set(ByVal value As EnabledDisabledEnum)
            ' The guard runs first. For the Administrator profile on a specific server, a Disabled
            ' request is ignored, but an Enabled request is still turned into Disabled below.
            If value = EnabledDisabledEnum.Disabled AndAlso SecurityProfileName = SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
                Exit Property
            End If
            ' Any server other than the all-servers entry forces Disabled, whatever was requested.
            ' For example, name "SRV1" with value Enabled stores Disabled, while "--ALL SERVERS--"
            ' stores the value as given.
            If Me.PrivilegeServerName <> c_strPrivilegeAllServers Then
                m_enuGlobalSettingsManagement = EnabledDisabledEnum.Disabled
            Else
                m_enuGlobalSettingsManagement = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Finds the public property by its code name and assigns through its setter, so every rule
    ''' above still applies. An unknown or private name makes GetProperty return Nothing, and
    ''' SetValue then throws NullReferenceException.
    ''' </summary>
    Public Sub SetProperty(ByVal strPropertyName As String, ByVal enuPropertyValue As EnabledDisabledEnum)
        Dim objType As Type = Me.GetType()
        Dim pi As System.Reflection.PropertyInfo = objType.GetProperty(strPropertyName)
        pi.SetValue(Me, enuPropertyValue, Nothing)
    End Sub

    ''' <summary>
    ''' Reads through the getter using the same lookup, and casts the boxed result back to
    ''' EnabledDisabledEnum. An unknown name fails the same way as in SetProperty.
    ''' </summary>
    Public Function GetProperty(ByVal strPropertyName As String) As EnabledDisabledEnum
        Dim objType As Type = Me.GetType()
        Dim pi As System.Reflection.PropertyInfo = objType.GetProperty(strPropertyName)
        Return CType(pi.GetValue(Me, Nothing), EnabledDisabledEnum)
    End Function

    ''' <summary>
    ''' Maps DisplayName attribute text to the property's code name, ready for SetProperty or
    ''' GetProperty. For example, "Database Controller" returns "DatabaseController". Matching is
    ''' exact and case-sensitive, the first match in reflection order wins, and unmatched text
    ''' returns an empty string.
    ''' </summary>
    Public Shared Function GetPropertyNameByDisplayName(ByVal strDisplayName As String) As String
        For Each pi As System.Reflection.PropertyInfo In GetType(Privileges).GetProperties
            ' The attribute array length is used as the condition, so a property without a
            ' DisplayName (length 0) is skipped.
            If pi.GetCustomAttributes(GetType(System.ComponentModel.DisplayNameAttribute), False).Length Then
                Dim objDisplayName As System.ComponentModel.DisplayNameAttribute = DirectCast(pi.GetCustomAttributes(GetType(System.ComponentModel.DisplayNameAttribute), False)(0), System.ComponentModel.DisplayNameAttribute)
                If objDisplayName.DisplayName = strDisplayName Then
                    Return pi.Name
                End If
            End If
        Next
        Return ""
    End Function

End Class
