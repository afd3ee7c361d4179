Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                   If Not addedHandler Then
                        SyncLock addedHandlerLockObject
                            If Not addedHandler Then
                                AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                                addedHandler = True
                            End If
                        End SyncLock
                    End If
#End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("195")> _
        Public Property MainPageLeftPanelWidth() As Integer
            Get
                Return CType(Me("MainPageLeftPanelWidth"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("MainPageLeftPanelWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ManagementCenterServerWarnings() As Boolean
            Get
                Return CType(Me("ManagementCenterServerWarnings"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ManagementCenterServerWarnings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ManagementCenterServerDrives() As Boolean
            Get
                Return CType(Me("ManagementCenterServerDrives"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ManagementCenterServerDrives") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ManagementCenterServerServices() As Boolean
            Get
                Return CType(Me("ManagementCenterServerServices"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ManagementCenterServerServices") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ManagementCenterServerDatabases() As Boolean
            Get
                Return CType(Me("ManagementCenterServerDatabases"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ManagementCenterServerDatabases") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ManagementCenterDatabaseWarnings() As Boolean
            Get
                Return CType(Me("ManagementCenterDatabaseWarnings"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ManagementCenterDatabaseWarnings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ManagementCenterDatabaseProperties() As Boolean
            Get
                Return CType(Me("ManagementCenterDatabaseProperties"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ManagementCenterDatabaseProperties") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ManagementCenterDatabaseFiles() As Boolean
            Get
                Return CType(Me("ManagementCenterDatabaseFiles"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ManagementCenterDatabaseFiles") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ManagementCenterDatabaseConnections() As Boolean
            Get
                Return CType(Me("ManagementCenterDatabaseConnections"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ManagementCenterDatabaseConnections") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ManagementCenterDatabaseBackupHistory() As Boolean
            Get
                Return CType(Me("ManagementCenterDatabaseBackupHistory"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ManagementCenterDatabaseBackupHistory") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ManagementCenterServerServicesShowAll() As Boolean
            Get
                Return CType(Me("ManagementCenterServerServicesShowAll"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ManagementCenterServerServicesShowAll") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ManagementCenterDatabaseBackupHistoryFilter() As Boolean
            Get
                Return CType(Me("ManagementCenterDatabaseBackupHistoryFilter"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ManagementCenterDatabaseBackupHistoryFilter") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ScheduledOperationsFilterDisabled() As Boolean
            Get
                Return CType(Me("ScheduledOperationsFilterDisabled"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ScheduledOperationsFilterDisabled") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ScheduledOperationsFilterNeverRun() As Boolean
            Get
                Return CType(Me("ScheduledOperationsFilterNeverRun"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ScheduledOperationsFilterNeverRun") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ScheduledOperationsFilterSucceeded() As Boolean
            Get
                Return CType(Me("ScheduledOperationsFilterSucceeded"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ScheduledOperationsFilterSucceeded") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ScheduledOperationsFilterFailed() As Boolean
            Get
                Return CType(Me("ScheduledOperationsFilterFailed"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ScheduledOperationsFilterFailed") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ScheduledOperationsFilterRunning() As Boolean
            Get
                Return CType(Me("ScheduledOperationsFilterRunning"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ScheduledOperationsFilterRunning") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1 Second")> _
        Public Property ScheduledOperationsAutoRefresh() As String
            Get
                Return CType(Me("ScheduledOperationsAutoRefresh"), String)
            End Get
            Set(ByVal value As String)
                Me("ScheduledOperationsAutoRefresh") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ScheduledOperationsShowTooltips() As Boolean
            Get
                Return CType(Me("ScheduledOperationsShowTooltips"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ScheduledOperationsShowTooltips") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property MainPageMenuMain() As Boolean
            Get
                Return CType(Me("MainPageMenuMain"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("MainPageMenuMain") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property MainPageWindowMaximized() As Boolean
            Get
                Return CType(Me("MainPageWindowMaximized"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("MainPageWindowMaximized") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property MainPageSummaryPanelExpanded() As Boolean
            Get
                Return CType(Me("MainPageSummaryPanelExpanded"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("MainPageSummaryPanelExpanded") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property Repository() As Global.System.Xml.XmlDocument
            Get
                Return CType(Me("Repository"), Global.System.Xml.XmlDocument)
            End Get
            Set(ByVal value As Global.System.Xml.XmlDocument)
                Me("Repository") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("mnuViewGallery")> _
        Public Property StatusPageView() As String
            Get
                Return CType(Me("StatusPageView"), String)
            End Get
            Set(ByVal value As String)
                Me("StatusPageView") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property StatusPageAutoRefresh() As Integer
            Get
                Return CType(Me("StatusPageAutoRefresh"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("StatusPageAutoRefresh") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property AddServerIntegritedSecurity() As Boolean
            Get
                Return CType(Me("AddServerIntegritedSecurity"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AddServerIntegritedSecurity") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property AddServerUserName() As String
            Get
                Return CType(Me("AddServerUserName"), String)
            End Get
            Set(ByVal value As String)
                Me("AddServerUserName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property AddServerPassword() As String
            Get
                Return CType(Me("AddServerPassword"), String)
            End Get
            Set(ByVal value As String)
                Me("AddServerPassword") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("797, 264")> _
        Public Property QueryTextSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("QueryTextSize"), Global.System.Drawing.Size)
            End Get
            Set(ByVal value As Global.System.Drawing.Size)
                Me("QueryTextSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property MainShowConsoleActivityLog() As Boolean
            Get
                Return CType(Me("MainShowConsoleActivityLog"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("MainShowConsoleActivityLog") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("195, 392")> _
        Public Property MainConsoleActivityLogSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("MainConsoleActivityLogSize"), Global.System.Drawing.Size)
            End Get
            Set(ByVal value As Global.System.Drawing.Size)
                Me("MainConsoleActivityLogSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ScheduledFilterDisabled() As Boolean
            Get
                Return CType(Me("ScheduledFilterDisabled"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ScheduledFilterDisabled") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ScheduledFilterNeverRun() As Boolean
            Get
                Return CType(Me("ScheduledFilterNeverRun"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ScheduledFilterNeverRun") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ScheduledFilterSucceeded() As Boolean
            Get
                Return CType(Me("ScheduledFilterSucceeded"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ScheduledFilterSucceeded") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ScheduledFilterRunning() As Boolean
            Get
                Return CType(Me("ScheduledFilterRunning"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ScheduledFilterRunning") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ScheduledFilterFailed() As Boolean
            Get
                Return CType(Me("ScheduledFilterFailed"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ScheduledFilterFailed") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ScheduledDescriptionTooltip() As Boolean
            Get
                Return CType(Me("ScheduledDescriptionTooltip"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ScheduledDescriptionTooltip") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property StatusShowErrors() As Boolean
            Get
                Return CType(Me("StatusShowErrors"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("StatusShowErrors") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property StatusShowWarnings() As Boolean
            Get
                Return CType(Me("StatusShowWarnings"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("StatusShowWarnings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property StatusShowInfo() As Boolean
            Get
                Return CType(Me("StatusShowInfo"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("StatusShowInfo") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property TreeMaintenanceTooltips() As Boolean
            Get
                Return CType(Me("TreeMaintenanceTooltips"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("TreeMaintenanceTooltips") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property CommandShellTimeout() As Decimal
            Get
                Return CType(Me("CommandShellTimeout"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("CommandShellTimeout") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property DatabaseBackupHistoryFilterNumberChecked() As Boolean
            Get
                Return CType(Me("DatabaseBackupHistoryFilterNumberChecked"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DatabaseBackupHistoryFilterNumberChecked") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("20")> _
        Public Property DatabaseBackupHistoryFilterNumber() As Decimal
            Get
                Return CType(Me("DatabaseBackupHistoryFilterNumber"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("DatabaseBackupHistoryFilterNumber") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property DatabaseBackupHistoryFilterDateEnabled() As Boolean
            Get
                Return CType(Me("DatabaseBackupHistoryFilterDateEnabled"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DatabaseBackupHistoryFilterDateEnabled") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DatabaseBackupHistoryFilterTypeEnabled() As Boolean
            Get
                Return CType(Me("DatabaseBackupHistoryFilterTypeEnabled"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DatabaseBackupHistoryFilterTypeEnabled") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property DatabaseBackupHistoryFilterOpen() As Boolean
            Get
                Return CType(Me("DatabaseBackupHistoryFilterOpen"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("DatabaseBackupHistoryFilterOpen") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("DATA")> _
        Public Property DatabaseBackupHistoryFilterType() As String
            Get
                Return CType(Me("DatabaseBackupHistoryFilterType"), String)
            End Get
            Set(ByVal value As String)
                Me("DatabaseBackupHistoryFilterType") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ScheduledOperationFilterJobStatus() As Boolean
            Get
                Return CType(Me("ScheduledOperationFilterJobStatus"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ScheduledOperationFilterJobStatus") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ScheduledOperationFilterJobName() As Boolean
            Get
                Return CType(Me("ScheduledOperationFilterJobName"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ScheduledOperationFilterJobName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ScheduledDetailsDescriptionTooltip() As Boolean
            Get
                Return CType(Me("ScheduledDetailsDescriptionTooltip"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ScheduledDetailsDescriptionTooltip") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ServerManagementCenterShowDatabaseAlerts() As Boolean
            Get
                Return CType(Me("ServerManagementCenterShowDatabaseAlerts"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ServerManagementCenterShowDatabaseAlerts") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property JobListViewOrderServerName() As Integer
            Get
                Return CType(Me("JobListViewOrderServerName"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("JobListViewOrderServerName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("2")> _
        Public Property JobListViewOrderDatabaseName() As Integer
            Get
                Return CType(Me("JobListViewOrderDatabaseName"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("JobListViewOrderDatabaseName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("3")> _
        Public Property JobListViewOrderJobName() As Integer
            Get
                Return CType(Me("JobListViewOrderJobName"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("JobListViewOrderJobName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("4")> _
        Public Property JobListViewOrderJobDesc() As Integer
            Get
                Return CType(Me("JobListViewOrderJobDesc"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("JobListViewOrderJobDesc") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("5")> _
        Public Property JobListViewOrderLastOutcome() As Integer
            Get
                Return CType(Me("JobListViewOrderLastOutcome"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("JobListViewOrderLastOutcome") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("6")> _
        Public Property JobListViewOrderLastRunDate() As Integer
            Get
                Return CType(Me("JobListViewOrderLastRunDate"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("JobListViewOrderLastRunDate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("7")> _
        Public Property JobListViewOrderNextRunDate() As Integer
            Get
                Return CType(Me("JobListViewOrderNextRunDate"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("JobListViewOrderNextRunDate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property JobListViewOrderStatus() As Integer
            Get
                Return CType(Me("JobListViewOrderStatus"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("JobListViewOrderStatus") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property LockListViewOrderStatus() As Integer
            Get
                Return CType(Me("LockListViewOrderStatus"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LockListViewOrderStatus") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property LockListViewOrderDatabaseName() As Integer
            Get
                Return CType(Me("LockListViewOrderDatabaseName"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LockListViewOrderDatabaseName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("2")> _
        Public Property LockListViewOrderObjectName() As Integer
            Get
                Return CType(Me("LockListViewOrderObjectName"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LockListViewOrderObjectName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("3")> _
        Public Property LockListViewOrderIndexName() As Integer
            Get
                Return CType(Me("LockListViewOrderIndexName"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LockListViewOrderIndexName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("4")> _
        Public Property LockListViewOrderLockType() As Integer
            Get
                Return CType(Me("LockListViewOrderLockType"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LockListViewOrderLockType") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("5")> _
        Public Property LockListViewOrderLockMode() As Integer
            Get
                Return CType(Me("LockListViewOrderLockMode"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LockListViewOrderLockMode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("6")> _
        Public Property LockListViewOrderLockStatus() As Integer
            Get
                Return CType(Me("LockListViewOrderLockStatus"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LockListViewOrderLockStatus") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("7")> _
        Public Property LockListViewOrderLockOwnerType() As Integer
            Get
                Return CType(Me("LockListViewOrderLockOwnerType"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LockListViewOrderLockOwnerType") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("8")> _
        Public Property LockListViewOrderLockSpid() As Integer
            Get
                Return CType(Me("LockListViewOrderLockSpid"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LockListViewOrderLockSpid") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("9")> _
        Public Property LockListViewOrderBlockingProcessId() As Integer
            Get
                Return CType(Me("LockListViewOrderBlockingProcessId"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LockListViewOrderBlockingProcessId") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property LockListViewOrderWaitTime() As Integer
            Get
                Return CType(Me("LockListViewOrderWaitTime"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LockListViewOrderWaitTime") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("11")> _
        Public Property LockListViewOrderHostName() As Integer
            Get
                Return CType(Me("LockListViewOrderHostName"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LockListViewOrderHostName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("12")> _
        Public Property LockListViewOrderProgramName() As Integer
            Get
                Return CType(Me("LockListViewOrderProgramName"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LockListViewOrderProgramName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("13")> _
        Public Property LockListViewOrderLoginName() As Integer
            Get
                Return CType(Me("LockListViewOrderLoginName"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LockListViewOrderLoginName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("14")> _
        Public Property LockListViewOrderLastCommand() As Integer
            Get
                Return CType(Me("LockListViewOrderLastCommand"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LockListViewOrderLastCommand") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("15")> _
        Public Property LockListViewOrderBlockingLastCommand() As Integer
            Get
                Return CType(Me("LockListViewOrderBlockingLastCommand"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("LockListViewOrderBlockingLastCommand") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property BackupImmediateSettingsUseCompression() As Boolean
            Get
                Return CType(Me("BackupImmediateSettingsUseCompression"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("BackupImmediateSettingsUseCompression") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property BackupImmediateSettingsCompressionLevel() As Integer
            Get
                Return CType(Me("BackupImmediateSettingsCompressionLevel"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("BackupImmediateSettingsCompressionLevel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property BackupImmediateSettingsUseExpiration() As Boolean
            Get
                Return CType(Me("BackupImmediateSettingsUseExpiration"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("BackupImmediateSettingsUseExpiration") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("5")> _
        Public Property BackupImmediateSettingsExpirationDays() As Integer
            Get
                Return CType(Me("BackupImmediateSettingsExpirationDays"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("BackupImmediateSettingsExpirationDays") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Default SQL Server settings (don't use advanced settings)")> _
        Public Property BackupAdvancedOptions() As String
            Get
                Return CType(Me("BackupAdvancedOptions"), String)
            End Get
            Set(ByVal value As String)
                Me("BackupAdvancedOptions") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property BackupAdvancedOptionsBufferCount() As Integer
            Get
                Return CType(Me("BackupAdvancedOptionsBufferCount"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("BackupAdvancedOptionsBufferCount") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property BackupAdvancedOptionsBlockSize() As Integer
            Get
                Return CType(Me("BackupAdvancedOptionsBlockSize"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("BackupAdvancedOptionsBlockSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property BackupAdvancedOptionsMaxTransferSize() As Integer
            Get
                Return CType(Me("BackupAdvancedOptionsMaxTransferSize"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("BackupAdvancedOptionsMaxTransferSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property TableInformationIncludeSystem() As Boolean
            Get
                Return CType(Me("TableInformationIncludeSystem"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("TableInformationIncludeSystem") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowSampleDatabase() As Boolean
            Get
                Return CType(Me("ShowSampleDatabase"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowSampleDatabase") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowSystemDatabase() As Boolean
            Get
                Return CType(Me("ShowSystemDatabase"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowSystemDatabase") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("262")> _
        Public Property MainMenuBarHeight() As Integer
            Get
                Return CType(Me("MainMenuBarHeight"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("MainMenuBarHeight") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property MultiServerScriptingReportQueryText() As Boolean
            Get
                Return CType(Me("MultiServerScriptingReportQueryText"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("MultiServerScriptingReportQueryText") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property AlertsFilterOpen() As Boolean
            Get
                Return CType(Me("AlertsFilterOpen"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AlertsFilterOpen") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DrpAutoRefresh() As String
            Get
                Return CType(Me("DrpAutoRefresh"), String)
            End Get
            Set(ByVal value As String)
                Me("DrpAutoRefresh") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property AutoCloseSuccessfullActions() As Boolean
            Get
                Return CType(Me("AutoCloseSuccessfullActions"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AutoCloseSuccessfullActions") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("95")> _
        Public Property DrpStatusOk() As Integer
            Get
                Return CType(Me("DrpStatusOk"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("DrpStatusOk") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("70")> _
        Public Property DrpStatusError() As Integer
            Get
                Return CType(Me("DrpStatusError"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("DrpStatusError") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property AlertsLimitNumChecked() As Boolean
            Get
                Return CType(Me("AlertsLimitNumChecked"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AlertsLimitNumChecked") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("100")> _
        Public Property AlertsLimitNumValue() As Decimal
            Get
                Return CType(Me("AlertsLimitNumValue"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("AlertsLimitNumValue") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property AlertsShowAllDbs() As Boolean
            Get
                Return CType(Me("AlertsShowAllDbs"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("AlertsShowAllDbs") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property AlneTroLastRepositoryName() As String
            Get
                Return CType(Me("AlneTroLastRepositoryName"), String)
            End Get
            Set(ByVal value As String)
                Me("AlneTroLastRepositoryName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property ADRootPath() As String
            Get
                Return CType(Me("ADRootPath"), String)
            End Get
            Set(ByVal value As String)
                Me("ADRootPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property ADUserName() As String
            Get
                Return CType(Me("ADUserName"), String)
            End Get
            Set(ByVal value As String)
                Me("ADUserName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property ADPassword() As String
            Get
                Return CType(Me("ADPassword"), String)
            End Get
            Set(ByVal value As String)
                Me("ADPassword") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property RepositoryIntegratedSecurity() As Boolean
            Get
                Return CType(Me("RepositoryIntegratedSecurity"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("RepositoryIntegratedSecurity") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property RepositoryUserName() As String
            Get
                Return CType(Me("RepositoryUserName"), String)
            End Get
            Set(ByVal value As String)
                Me("RepositoryUserName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property RepositoryPassword() As String
            Get
                Return CType(Me("RepositoryPassword"), String)
            End Get
            Set(ByVal value As String)
                Me("RepositoryPassword") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property RepositoryManageServer() As Boolean
            Get
                Return CType(Me("RepositoryManageServer"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("RepositoryManageServer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DashboardLastSelectedGroup() As String
            Get
                Return CType(Me("DashboardLastSelectedGroup"), String)
            End Get
            Set(ByVal value As String)
                Me("DashboardLastSelectedGroup") = value
            End Set
        End Property
    End Class
End Namespace
