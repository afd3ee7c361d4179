' Declares a Windows Forms user control's designer-created context-menu items, toolstrip combo
' boxes, separators and tooltip, along with private fields that remember the last selected server
' and database and that hold a collection and two thread references. The controls are Friend
' WithEvents fields, so other parts of this partial class can bind handlers to them with Handles
' clauses. This part declares state only; it defines no methods and starts nothing.
#Region "Control"

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class usrTreeServer
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets code elsewhere in the same assembly reach these items directly. With WithEvents,
    ''' assigning a new object to one of these fields detaches any Handles-bound handlers from the
    ''' old object and attaches them to the new one.
    ''' </summary>
    Friend WithEvents ctxDatabaseStartTables As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxDatabaseStartQuery As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A single ToolTip component can hold tips for many controls through SetToolTip, so one field
    ''' is enough for all nodes or controls that need a tip.
    ''' </summary>
    Friend WithEvents ttpNodeInfo As System.Windows.Forms.ToolTip
    Friend WithEvents ctxServerModifyServerGroup As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This is the only ContextMenuStrip declared here. A menu item shows up only after it has been
    ''' added to a strip's Items or to a parent item's DropDownItems, and every field stays Nothing
    ''' until it is assigned.
    ''' </summary>
    Friend WithEvents ctxServerGroup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctxServerGroupFastImplementation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxServerGroupMaintenanceSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxServerGroupMaintenanceSettingsApply As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each ToolStripComboBox is hosted inside a menu, so code that reads its selection must check
    ''' that the field has been assigned and that an item is actually selected.
    ''' </summary>
    Friend WithEvents cmbServerGroupMaintenanceSettingsApply As System.Windows.Forms.ToolStripComboBox
    ''' <summary>
    ''' Separators only draw a dividing line between the neighbouring items, and the numbers in
    ''' their names carry no meaning.
    ''' </summary>
    Friend WithEvents ToolStripSeparator37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxServerGroupMaintenanceSettingsDetach As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxServerGroupNotificationSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxServerGroupNotificationSettingsApplyServers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbServerGroupNotificationSettingsApplyServers As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ctxServerGroupNotificationSettingsApplyDatabases As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbServerGroupNotificationSettingsApplyDatabases As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxServerGroupNotificationSettingsRemoveServerSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxServerGroupNotificationSettingsRemoveServersAlerts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxServerGroupNotificationSettingsRemoveDatabasesSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxServerGroupNotificationSettingsRemoveDatabasesAlerts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxServerGroupAdvanced As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxServerGroupAdvancedActivation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator41 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxServerGroupAdvancedOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxServerGroupAdvancedOptionsEnableCmdShell As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxServerGroupAdvancedOptionsDisableCmdShell As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxServerGroupAdvancedOptionsClearCache As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator43 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxServerGroupAdvancedOptionsEnableOle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator44 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxServerGroupAdvancedOptionsRecreateProc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeekForDatabaseWithOutMaintenanceRulesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowAllDatabaseWithoutActiveAlertsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowDatabasesWithNoMaintenanceRulesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowDatabasesWithNoNotificationSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxServerNotificationActiveAlerts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxDatabaseNotificationActiveAlerts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRenameGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxDatabaseCloseUnfinishedRestore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctxServerImmediateNotificationCheck As System.Windows.Forms.ToolStripMenuItem

#Region "Variables"

    ' ##################### Server Related Variables ####################
    Private m_strLastSelectedServer As String
    ''' <summary>
    ''' Both strings start as Nothing, not as an empty string, so any comparison against them has to
    ''' allow for Nothing before a first selection is stored.
    ''' </summary>
    Private m_strLastSelectedDatabase As String

    ' ################### Thread Related Variables ######################
    Private m_colTreeServerCollection As TreeServerClassCollection
    ''' <summary>
    ''' A Thread object can be started only once, and starting it again raises ThreadStateException.
    ''' Running the same work a second time therefore needs a new Thread instance stored in this
    ''' field.
    ''' </summary>
    Private m_trdRefreshSpecific As System.Threading.Thread

    ''' <summary>
    ''' Windows Forms controls are bound to the thread that created them, so any work on this thread
    ''' that touches this control's UI must go through Invoke or BeginInvoke.
    ''' </summary>
    Private m_trdPanelUpdate As System.Threading.Thread

#End Region 'Variables

#Region "Rules"

#Region "Filter Rules Variables"

#End Region

#End Region

End Class

#End Region  'Class
