''' <summary>
''' Pairs one server name with the Privileges object that applies on that server, and keeps the
''' SQLServer and SecurityProfile it was built with. Remove deletes the entry keyed by Name from the
''' owning profile's PrivilegeServers dictionary, so the entry must be stored there under that same
''' Name. The Privileges object can be replaced through its property without touching the
''' dictionary.
''' </summary>
Public Class PrivilegeServer

    Private m_objServer As SQLServer
    Private m_objSecurityProfile As SecurityProfile
    Private m_strPrivilegeServerName As String
    Private m_strSecurityProfileName As String
    Private m_objPrivileges As Privileges

#Region "Constrcutors"
    Public Sub New(ByRef objServer As SQLServer, ByRef objSecurityProfile As SecurityProfile, _
                   ByVal strPrivilegeServerName As String, ByVal objPrivileges As Privileges)
        m_objServer = objServer
        m_objSecurityProfile = objSecurityProfile
        m_strPrivilegeServerName = strPrivilegeServerName
        m_objPrivileges = objPrivileges
    End Sub

#End Region

    Private ReadOnly Property Server As SQLServer
        Get
            Return m_objServer
        End Get
    End Property


    Private ReadOnly Property SecurityProfile As SecurityProfile
        Get
            Return m_objSecurityProfile
        End Get
    End Property


    Public ReadOnly Property Name As String
        Get
            Return m_strPrivilegeServerName
        End Get
    End Property

    Public Sub Remove()
        ' Dictionary.Remove returns False without error when the key is absent, so a second call
        ' does nothing.
        Me.SecurityProfile.PrivilegeServers.Remove(Name)
    End Sub


    Public Property Privileges As Privileges
        Get
            Return m_objPrivileges
        End Get
        Set(ByVal value As Privileges)
            m_objPrivileges = value
        End Set
    End Property

End Class
