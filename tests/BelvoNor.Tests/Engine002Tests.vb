Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro

''' <summary>
''' 002's own rules that run without a server: the activation check, the privilege rules the
''' security checks read, and the alert parameter slots.
''' </summary>
Public Class Engine002Tests

    <Fact>
    Public Sub ActivationRefusesAnEmptyOrUnreadableKey()
        Dim objEmpty As New SQLManageActivation(Nothing, "")
        Assert.False(objEmpty.Valid)
        Assert.Equal("Activation key is invalid", objEmpty.Message)

        Dim objGarbage As New SQLManageActivation(Nothing, "not-a-key")
        Assert.False(objGarbage.Valid)
        Assert.Equal("Failed to read activation key", objGarbage.Message)
    End Sub

    <Fact>
    Public Sub EveryPrivilegeTheChecksAskForIsAPrivilegesProperty()
        ' SecurityValidation reads a privilege as Privileges.GetProperty(enuPrivilege.ToString).
        Dim objPrivileges As New Privileges("Operator", "--ALL SERVERS--")
        For Each enuPrivilege As PrivilegesBASE.PrivilegesEnum In [Enum].GetValues(GetType(PrivilegesBASE.PrivilegesEnum))
            objPrivileges.SetProperty(enuPrivilege.ToString, Privileges.EnabledDisabledEnum.Enabled)
            Assert.Equal(Privileges.EnabledDisabledEnum.Enabled, objPrivileges.GetProperty(enuPrivilege.ToString))
        Next
    End Sub

    <Fact>
    Public Sub AdministratorPrivilegeHoldsItsController()
        Dim objPrivileges As New Privileges("Operator", "SRV1")
        objPrivileges.MaintenanceAdministrator = Privileges.EnabledDisabledEnum.Enabled
        Assert.Equal(Privileges.EnabledDisabledEnum.Enabled, objPrivileges.MaintenanceController)

        objPrivileges.MaintenanceController = Privileges.EnabledDisabledEnum.Disabled
        Assert.Equal(Privileges.EnabledDisabledEnum.Enabled, objPrivileges.MaintenanceController)

        objPrivileges.MaintenanceAdministrator = Privileges.EnabledDisabledEnum.Disabled
        objPrivileges.MaintenanceController = Privileges.EnabledDisabledEnum.Disabled
        Assert.Equal(Privileges.EnabledDisabledEnum.Disabled, objPrivileges.MaintenanceController)
    End Sub

    <Fact>
    Public Sub AdministratorProfileKeepsItsPrivileges()
        Dim objPrivileges As New Privileges(SecurityProfile.DefaultRoleEnum.Administrator.ToString, "SRV1")
        objPrivileges.ServerController = Privileges.EnabledDisabledEnum.Enabled
        objPrivileges.ServerController = Privileges.EnabledDisabledEnum.Disabled
        Assert.Equal(Privileges.EnabledDisabledEnum.Enabled, objPrivileges.ServerController)
    End Sub

    <Fact>
    Public Sub GlobalSettingsOnlyOnTheAllServersEntry()
        Dim objOneServer As New Privileges("Operator", "SRV1")
        objOneServer.GlobalSettingsManagement = Privileges.EnabledDisabledEnum.Enabled
        Assert.Equal(Privileges.EnabledDisabledEnum.Disabled, objOneServer.GlobalSettingsManagement)

        Dim objAllServers As New Privileges("Operator", "--ALL SERVERS--")
        objAllServers.GlobalSettingsManagement = Privileges.EnabledDisabledEnum.Enabled
        Assert.Equal(Privileges.EnabledDisabledEnum.Enabled, objAllServers.GlobalSettingsManagement)
    End Sub

    <Fact>
    Public Sub AlertParametersHoldNineSlots()
        Dim colParams As New AlertCfgParamCollection("a", "b", "c", "d", "e", "f", "g", "h", "i")
        Assert.Equal("c", colParams(3).Value)
        Assert.ThrowsAny(Of Exception)(Function() colParams(0))
        Assert.ThrowsAny(Of Exception)(Function() colParams(10))

        colParams.Remove(4)
        Assert.Equal("", colParams(4).Value)
    End Sub

End Class
