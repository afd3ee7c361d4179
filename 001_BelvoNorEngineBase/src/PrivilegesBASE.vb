''' <summary>
''' Nests an enumeration of privilege kinds numbered 0 to 10, and the class has no other members.
''' </summary>
Public Class PrivilegesBASE

	Public Enum PrivilegesEnum As Integer
		DatabaseController = 0
		DatabaseAdministrator = 1
		ServerController = 2
		ServerAdministrator = 3
		MaintenanceController = 4
		MaintenanceAdministrator = 5
		NotificationController = 6
		NotificationAdministrator = 7
		MultiServerScripting = 8
		DisasterRecoveryManager = 9
		GlobalSettingsManagement = 10
	End Enum

End Class
