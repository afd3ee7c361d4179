' A nested helper of usrTreeServer keeps one server's part of the tree in step with the monitoring
' engine. RefreshServer looks the server up by name in Servers and works out image keys and
' tooltips from its connection, status, databases and attached rules. Every tree change goes
' through the control's Invoke, using the private Tree*Delegate types declared below. One Boolean
' field stops passes from overlapping and another marks the first pass. AttachedRules must be set
' before a pass for rule tooltips and Attached images to appear.
Imports BelvoNor.Engine.Pro
Imports Aga.Controls.tree
Imports Aga.Controls
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Windows.Forms.VisualStyles
Imports System.Security.Permissions
Imports System.Threading.Thread

Partial Public Class usrTreeServer
    Inherits System.Windows.Forms.UserControl

#Region "TreeServerClass"
    ''' <summary>
    ''' Wraps the treeserver functionality of the server, database and table levels
    ''' </summary>
    Private Class TreeServerClass

#Region "Private Class Memberss"
        Private m_usrTree As usrTreeServer
        Private m_strServerName As String
        ''' <summary>
        ''' Set at the start of RefreshServer and cleared in its Finally, so an early Exit Sub or an
        ''' exception never leaves it stuck at True.
        ''' </summary>
        Private m_bolCurrentlyRefreshing As Boolean = False
        ''' <summary>
        ''' Stays True until the first pass that finds the server, which shows ServerWorking once
        ''' and then clears it.
        ''' </summary>
        Private m_bolFirstRun As Boolean = True
        ''' <summary>
        ''' Can be Nothing, in which case RefreshServer builds empty rule tooltips; it may hold
        ''' rules of other servers, which RefreshServer filters out by name.
        ''' </summary>
        Private m_colAttachedRules As RuleAttachmentCollection
        Private m_strServerGroupName As String
#End Region

#Region "Constructor"
        ''' <summary>
        ''' Only stores the references; nothing is read from the engine until RefreshServer runs.
        ''' </summary>
        Public Sub New(ByRef usrTree As usrTreeServer, ByVal strServerName As String, ByVal strServerGroupName As String)
            m_usrTree = usrTree
            m_strServerName = strServerName
            m_strServerGroupName = strServerGroupName
        End Sub

#End Region

#Region "Private Class Properties"
        Private ReadOnly Property TreeServer() As usrTreeServer
            Get
                Return m_usrTree
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the attached maintenance rules for this server
        ''' </summary>
        Public Property AttachedRules() As RuleAttachmentCollection
            Get
                Return m_colAttachedRules
            End Get
            Set(ByVal value As RuleAttachmentCollection)
                m_colAttachedRules = value
            End Set
        End Property

        ''' <summary>
        ''' Gets the server name of this instance of tree server class
        ''' </summary>
        Public ReadOnly Property ServerName() As String
            Get
                Return m_strServerName
            End Get
        End Property

        ''' <summary>
        ''' Gets the server group name assoicated with this server
        ''' </summary>
        Public ReadOnly Property ServerGroupName() As String
            Get
                Return m_strServerGroupName
            End Get
        End Property

#End Region

#Region "Public Class Methods"
        ''' <summary>
        ''' Brings this server's node and its database nodes up to date. The server image follows
        ''' the connection and the worst active alert (ServerWorking during the first pass), its
        ''' tooltip the server's remarks. Database nodes follow the server's databases, without
        ''' system or sample databases unless the View menu shows them; each image is made of the
        ''' kind (System/Database), the worst active alert (Warning/Error), a suspect or not-online
        ''' status and whether maintenance rules are attached (Attached), which the tooltip lists. A
        ''' call made while a pass runs returns at once. The tree is changed through Invoke.
        ''' </summary>
        Public Sub RefreshServer()
            ' The check sits before the Try, so a rejected call never reaches the Finally and
            ' cannot clear the flag of the pass still running.
            If m_bolCurrentlyRefreshing Then Exit Sub
            Try
                m_bolCurrentlyRefreshing = True
                Dim objServer As SQLServer = Servers(ServerName)
                ' A server name not found in Servers leaves the tree untouched; the Finally still
                ' clears the guard.
                If objServer Is Nothing Then Exit Sub
                If m_bolFirstRun Then
                    ' This runs before the connection check, so on its first pass an unreachable
                    ' server shows ServerWorking until the ServerExclamation call below replaces
                    ' it.
                    TreeServer.Invoke(New TreeVerifyServerNodeDelegate(AddressOf TreeServer.TreeVerifyServerNode), ServerGroupName, ServerName, "ServerWorking", "", objServer)
                    m_bolFirstRun = False
                End If

                'server node
                If Not objServer.IsConnected Then
                    TreeServer.Invoke(New TreeVerifyServerNodeDelegate(AddressOf TreeServer.TreeVerifyServerNode), ServerGroupName, ServerName, "ServerExclamation", "Unable to establish connection to the server", objServer)
                    ' A disconnected server keeps no database nodes; they return on a later pass
                    ' once IsConnected is True.
                    TreeServer.Invoke(New TreeRemoveAllDatabasesNodesDelegate(AddressOf TreeServer.TreeRemoveAllDatabasesNodes), ServerGroupName, ServerName)
                    Exit Sub
                End If
                Dim strServerImageKey As String = "Server"
                ' Any status other than Warning or Error keeps the plain Server image.
                Select Case objServer.CurrentStatus
                    Case BelvoNor.Engine.Base.SQLServerBASE.CurrentStatusEnum.Warning
                        strServerImageKey = "ServerWarning"
                    Case BelvoNor.Engine.Base.SQLServerBASE.CurrentStatusEnum.Error
                        strServerImageKey = "ServerError"
                End Select
                Dim strServerRemarks As String = ""
                ' Any exception while reading the remarks leaves an empty tooltip instead of
                ' stopping the pass.
                Try
                    strServerRemarks = objServer.SQLManage.ServerDetails.Remarks
                Catch ex As Exception
                End Try
                TreeServer.Invoke(New TreeVerifyServerNodeDelegate(AddressOf TreeServer.TreeVerifyServerNode), ServerGroupName, ServerName, strServerImageKey, strServerRemarks, objServer)

                'database nodes
                Dim colDatabases As DatabaseCollection = objServer.DatabasesCached()
                ' Each cached database ends this loop either removed (hidden type) or verified
                ' with a fresh image and tooltips.
                For Each objDatabase As Database In colDatabases.Values
                    Dim bolShow As Boolean = True
                    ' Database types other than system and demo are always shown; the settings are
                    ' read on every pass, so a setting switched off removes those nodes on the
                    ' next refresh.
                    If objDatabase.Type = BelvoNor.Engine.Base.DatabaseBASE.DatabaseTypeEnum.SystemDatabase Then bolShow = My.Settings.ShowSystemDatabase
                    If objDatabase.Type = BelvoNor.Engine.Base.DatabaseBASE.DatabaseTypeEnum.DemoDatabase Then bolShow = My.Settings.ShowSampleDatabase
                    If Not bolShow Then
                        TreeServer.Invoke(New TreeRemoveDatabaseNodeDelegate(AddressOf TreeServer.TreeRemoveDatabaseNode), ServerGroupName, ServerName, objDatabase.Name)
                        Continue For
                    End If

                    Dim strMaintTooltip As String = ""
                    If AttachedRules IsNot Nothing Then
                        For Each objAttachment As RuleAttachment In AttachedRules
                            ' The server name is matched ignoring case, the database name with the
                            ' = operator.
                            If String.Compare(objAttachment.ServerName, ServerName, True) = 0 AndAlso objAttachment.DatabaseName = objDatabase.Name Then
                                ' Each match adds a line that begins with a newline, so two rules
                                ' give two lines each preceded by a newline; any non-empty result
                                ' can select the Attached image below.
                                strMaintTooltip &= ControlChars.NewLine & objAttachment.RuleCategory.ToString & " rule: " & objAttachment.RuleName
                            End If
                        Next
                    End If

                    ' The cached severity is cleared so each pass reads the current alerts.
                    objDatabase.AlertSeverityCacheClear()
                    ' Worked cases: an online user database with a warning and one rule gives
                    ' DatabaseWarningAttached. The same database when suspect gives
                    ' DatabaseWarningSuspect. A user database neither online nor suspect gives
                    ' DatabaseOffline, whatever its alert. A system database with an error and a
                    ' rule gives SystemErrorAttached, because the suspect and offline checks apply
                    ' only to keys starting with Database.
                    Dim strImageKey As String = "Database"
                    If objDatabase.Type = BelvoNor.Engine.Base.DatabaseBASE.DatabaseTypeEnum.SystemDatabase Then strImageKey = "System"
                    Select Case objDatabase.AlertSeverity
                        Case Alert.AlertSeverityEnum.WARNING
                            strImageKey &= "Warning"
                        Case Alert.AlertSeverityEnum.ERROR
                            strImageKey &= "Error"
                    End Select
                    If strImageKey.StartsWith("Database") AndAlso objDatabase.Status = BelvoNor.Engine.Base.DatabasePropertiesBASE.StatusEnum.SUSPECT Then
                        strImageKey &= "Suspect"
                    ElseIf strImageKey.StartsWith("Database") AndAlso objDatabase.Status <> BelvoNor.Engine.Base.DatabasePropertiesBASE.StatusEnum.ONLINE Then
                        strImageKey = "DatabaseOffline"
                    ElseIf strMaintTooltip <> "" Then
                        strImageKey &= "Attached"
                    End If

                    TreeServer.Invoke(New TreeVerifyDatabaseNodeDelegate(AddressOf TreeServer.TreeVerifyDatabaseNode), ServerGroupName, ServerName, objDatabase.Name, strImageKey, objDatabase.Remarks, strMaintTooltip, objDatabase)
                Next

                ' Nodes of databases the server no longer has are removed.
                Dim lstRemovedDatabases As New List(Of String)
                ' Names are collected first and removed in a second loop, so the node collection
                ' is not changed while it is being enumerated. For example, a node whose text is
                ' Sales is removed once the cached collection has no Sales key.
                For Each nodDatabase As TreeNode In TreeServer.NodesDatabases(ServerGroupName, ServerName)
                    If Not colDatabases.ContainsKey(nodDatabase.Text) Then lstRemovedDatabases.Add(nodDatabase.Text)
                Next
                For Each strDatabaseName As String In lstRemovedDatabases
                    TreeServer.Invoke(New TreeRemoveDatabaseNodeDelegate(AddressOf TreeServer.TreeRemoveDatabaseNode), ServerGroupName, ServerName, strDatabaseName)
                Next
            Finally
                m_bolCurrentlyRefreshing = False
            End Try
        End Sub
#End Region

    End Class

#End Region

    ''' <summary>
    ''' Structure used to apply notifications
    ''' </summary>
    Public Structure ApplyNotificationSuiteStructure
        Public RuleName As String
        Public AppliesTo As CustomAlertDefinition.AlertAppliesToEnum
        Public ServerName As String
        Public DatabaseName As String
        Public NotificationEmail As Boolean
        Public NotificationEmailGroup As String
        Public NotificationEventLog As Boolean
        Public NotificationSnmp As Boolean
    End Structure

    ''' <summary>
    ''' Structure used to attach rule suite
    ''' </summary>
    Private Structure AttachSuitePrepareStructure
        Public SelectedItems As TreeSelectionCollection
        Public RuleName As String
        Public NotificationEmail As Boolean
        Public NotificationEmailGroup As String
        Public NotificationEventLog As Boolean
        Public NotificationSnmp As Boolean
        ''' <summary>
        ''' Separate flags let user databases, system databases, both or neither be included.
        ''' </summary>
        Public IncludeUserDatabases As Boolean
        Public IncludeSystemDatabases As Boolean
    End Structure

    ''' <summary>
    ''' These signatures mirror the TreeView event argument types (TreeViewEventArgs,
    ''' TreeViewCancelEventArgs, KeyEventArgs), so handlers of those events fit them.
    ''' </summary>
    Public Delegate Sub TreeAfterCheckEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
    Public Delegate Sub TreeAfterSelectEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
    Public Delegate Sub TreeBeforeSelectEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
    Public Delegate Sub TreeClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TreeDoubleClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TreeKeyDownEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Delegate Sub TreeMaintenanceChangedEventHandler()
    Public Delegate Sub TreeNotificationChangedEventHandler()

    ''' <summary>
    ''' These are the Invoke targets for tree-changing methods. Invoke binds its argument array by
    ''' position, so any change to a parameter list here must be matched by the method and by every
    ''' Invoke call, or the call fails at run time.
    ''' </summary>
    Private Delegate Sub TreeRemoveAllDatabasesNodesDelegate(ByVal strGroupName As String, ByVal strServerName As String)
    Private Delegate Sub TreeRemoveAllServerGroupsDelegate()
    Private Delegate Sub TreeRemoveAllServersDelegate(ByVal strGroupName As String)
    Private Delegate Sub TreeRemoveDatabaseNodeDelegate(ByVal strGroupName As String, ByVal strServerName As String, ByVal strDatabaseName As String)
    Public Delegate Sub TreeRemoveServerNodeDelegate(ByVal strGroupName As String, ByVal strServerName As String)

    Private Delegate Sub TreeVerifyDatabaseNodeDelegate(ByVal strGroupName As String, ByVal strServerName As String, ByVal strDatabaseName As String, ByVal strImageKey As String, ByVal strRemarks As String, ByVal strMaintTooltip As String, ByVal objDatabase As BelvoNor.Engine.Pro.Database)
    Private Delegate Sub TreeVerifyGroupNodeDelegate(ByVal strGroupName As String)
    Private Delegate Sub TreeVerifyServerNodeDelegate(ByVal strGroupName As String, ByVal strServerName As String, ByVal strImageKey As String, ByVal strRemarks As String, ByVal objServer As BelvoNor.Engine.Pro.SQLServer)

End Class
