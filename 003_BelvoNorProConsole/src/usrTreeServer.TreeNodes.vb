Imports System.Threading
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Console.TreeSelection

Partial Public Class usrTreeServer
    Inherits System.Windows.Forms.UserControl

#Region " Declarations "
    Private m_bolDisposing As Boolean = False
    Private m_bolRefreshFlag As Boolean = False

#Region " Events "
    Public Event TreeAfterCheck As TreeAfterCheckEventHandler
    Public Event TreeAfterSelect As TreeAfterSelectEventHandler
    Public Event TreeClick As TreeClickEventHandler
    Public Event TreeDoubleClick As TreeDoubleClickEventHandler
    Public Event TreeBeforeSelect As TreeBeforeSelectEventHandler
    Public Event TreeKeyDown As TreeKeyDownEventHandler
    Public Event TreeNotificationChanged As TreeNotificationChangedEventHandler
    Public Event TreeMaintenanceChanged As TreeMaintenanceChangedEventHandler

#End Region

    Private m_bolLoadingRules As Boolean = False

#End Region

#Region " Constructor "

    ''' <summary>
    ''' The summary panel handler is called with Nothing arguments so the initial panel state is
    ''' applied. A failure while sorting is ignored.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        'update summary panel
        btnShowSummaryPanel_CheckedChanged(Me, Nothing)

        'sort the tree
        Try
            usrTree.Sort()
        Catch objException As Exception
            'In Case of Error
        End Try
    End Sub

    ''' <summary>
    ''' The disposing flag is set first, before anything is stopped. Each stop has its own Try, so a
    ''' failure stopping the refresh does not keep the panel thread from being stopped.
    ''' </summary>
    Private Sub usrTreeServer_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        'control is disposing
        m_bolDisposing = True

        'stop tree refresh thread
        Try
            TreeServerRefreshStop()
        Catch objException As Exception
            'In Case of Error
            ActivityLogger.Exception(objException, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

        'stop panel update thread
        Try
            If m_trdPanelUpdate IsNot Nothing Then
                m_trdPanelUpdate.Abort()
                ' Clearing the reference makes a second pass through this handler skip the thread.
                m_trdPanelUpdate = Nothing
            End If
        Catch objException As Exception
            'In Case of Error
            ActivityLogger.Exception(objException, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Node keys follow one scheme in every method: a group node's key is the group name, a server
    ''' node's is group &amp; "|" &amp; server, and a database node's is group &amp; "|" &amp;
    ''' server &amp; "|" &amp; database. For example, "Prod", "SQL1" and "Sales" give the keys
    ''' "Prod", "Prod|SQL1" and "Prod|SQL1|Sales". An empty group name always stands for "- Default
    ''' Servers Group -".
    ''' </summary>
    Default Public ReadOnly Property NodesServers(ByVal strGroupName As String) As System.Windows.Forms.TreeNodeCollection
        Get
            'if no group was passed modify it
            If strGroupName = "" Then
                strGroupName = "- Default Servers Group -"
            End If

            'add group node
            If usrTree.Nodes(strGroupName) Is Nothing Then
                ' Invoke runs the group creation on the control's UI thread and waits for it to
                ' finish, so the lookup below finds the new node even when this property is read
                ' from another thread.
                Me.Invoke(New TreeVerifyGroupNodeDelegate(AddressOf TreeVerifyGroupNode), strGroupName)
            End If

            'return tree nodes
            Return usrTree.Nodes(strGroupName).Nodes
        End Get
    End Property

    Public ReadOnly Property NodesDatabases(ByVal strGroupName As String, ByVal strServerName As String) As System.Windows.Forms.TreeNodeCollection
        Get
            'if no group was passed modify it
            If strGroupName = "" Then
                strGroupName = "- Default Servers Group -"
            End If

            'add group node
            If usrTree.Nodes(strGroupName) Is Nothing Then
                ' Same as the indexer: the group node is created on the UI thread and is in place
                ' before the lookup below.
                Me.Invoke(New TreeVerifyGroupNodeDelegate(AddressOf TreeVerifyGroupNode), strGroupName)
            End If

            'return tree nodes
            If usrTree.Nodes(strGroupName).Nodes(strGroupName & "|" & strServerName) Is Nothing Then Return Nothing
            Return usrTree.Nodes(strGroupName).Nodes(strGroupName & "|" & strServerName).Nodes
        End Get
    End Property

    ''' <summary>
    ''' The selected node's depth is cast straight to the enum. The enum's values must therefore
    ''' follow the tree depth, with group nodes at level 0. When nothing is selected the result is
    ''' Group.
    ''' </summary>
    Public ReadOnly Property SelectionType() As TreeSelectionTypeEnum
        Get
            'return nothing if there is no selected node
            If usrTree.SelectedNode Is Nothing Then Return TreeSelectionTypeEnum.Group
            'return selected node type
            Return CType(usrTree.SelectedNode.Level, TreeSelectionTypeEnum)
        End Get
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Exit For limits this to the first root node. On an empty tree nothing is selected, but the
    ''' panel is still updated.
    ''' </summary>
    Public Sub SetSelection()
        Try
            'select the most top node
            For Each treSelectedNode As System.Windows.Forms.TreeNode In usrTree.Nodes
                usrTree.ClearSelection()
                usrTree.SelectedNode = treSelectedNode
                Exit For
            Next

            'update properties and panel informations
            UpdatePanel(Me, Nothing)
        Catch objException As Exception
            'In Case of Error
            ActivityLogger.Exception(objException, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' The group is found by case-insensitive text, and only the first match is selected. The panel
    ''' is updated even when nothing matches.
    ''' </summary>
    Public Sub SetSelection(ByVal strGroupName As String)
        Try
            'select the group node with the same text
            For Each treSelectedNode As System.Windows.Forms.TreeNode In NodesGroups
                'look for similar text
                If treSelectedNode.Text.ToUpper = strGroupName.ToUpper Then
                    usrTree.ClearSelection()
                    usrTree.SelectedNode = treSelectedNode
                    Exit For
                End If
            Next

            'update properties and panel informations
            UpdatePanel(Me, Nothing)
        Catch objException As Exception
            'In Case of Error
        End Try
    End Sub

    ''' <summary>
    ''' Reading NodesServers creates the group node when it is missing, so this can add an empty
    ''' group to the tree.
    ''' </summary>
    Public Sub SetSelection(ByVal strGroupName As String, ByVal strServerName As String)
        Try
            'select the server node with the same text
            For Each treSelectedNode As System.Windows.Forms.TreeNode In NodesServers(strGroupName)
                'look for similar text
                If treSelectedNode.Text.ToUpper = strServerName.ToUpper Then
                    usrTree.ClearSelection()
                    usrTree.SelectedNode = treSelectedNode
                    Exit For
                End If
            Next

            'update properties and panel informations
            UpdatePanel(Me, Nothing)
        Catch objException As Exception
            'In Case of Error
            ActivityLogger.Exception(objException, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Selection is copied into an ArrayList because that is the type assigned to SelectedNodes.
    ''' TreeAfterSelect is raised here with Nothing as its event arguments, so handlers must not
    ''' rely on e.
    ''' </summary>
    Public Sub SetSelection(ByVal colSelectedNodes As List(Of System.Windows.Forms.TreeNode))
        Try
            'clear all selection before going further
            usrTree.ClearSelection()

            'copy selected nodes into an arraylist
            Dim arrSelectedNodes As New ArrayList
            For Each treSelectedNode As System.Windows.Forms.TreeNode In colSelectedNodes
                arrSelectedNodes.Add(treSelectedNode)
            Next

            'return arraylist to tree of servers
            usrTree.SelectedNodes = arrSelectedNodes

            'update properties and panel informations
            UpdatePanel(Me, Nothing)

            'fire AfterSelection Event manually
            RaiseEvent TreeAfterSelect(Me, Nothing)

        Catch objException As Exception
            'In Case of Error
            ActivityLogger.Exception(objException, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Both the multi-selection list and the single selected node are cleared.
    ''' </summary>
    Public Sub ClearSelection()
        Try
            'clear all selection before going further
            usrTree.SelectedNodes = Nothing
            usrTree.SelectedNode = Nothing
        Catch objException As Exception
            'In Case of Error
            ActivityLogger.Exception(objException, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' The collection is created on first use, with this control as its owner. Refresh start and
    ''' stop, and server removal, all go through this property.
    ''' </summary>
    Private ReadOnly Property TreeServerCollection() As TreeServerClassCollection
        Get
            If m_colTreeServerCollection Is Nothing Then
                m_colTreeServerCollection = New TreeServerClassCollection(Me)
            End If

            Return m_colTreeServerCollection
        End Get
    End Property

    ''' <summary>
    ''' Refresh is stopped before the tree is cleared and started again only afterwards, so the auto
    ''' refresh is not working on the tree while its nodes are removed.
    ''' </summary>
    Public Sub ReloadTreeServerValues()
        Try
            'stop tree refresh thread
            TreeServerRefreshStop()

            'Remove all server groups
            TreeRemoveAllServerGroups()

            'update settings and restart refresh thread
            TreeServerRefreshStart()

        Catch objException As Exception
            'In Case of Error
            ActivityLogger.Exception(objException, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' This takes Object so it can be called where the parameter arrives untyped. The value is
    ''' converted to String and passed to the String overload.
    ''' </summary>
    Public Sub TreeServerRefreshSpecific(ByVal objParam As Object)
        'refresh the collection with objects passed as paramater that's it
        TreeServerRefreshSpecific(CType(objParam, String))
    End Sub

    ''' <summary>
    ''' Refreshes one server's node and databases now, outside the auto-refresh passes. A server
    ''' the refresh collection does not hold yet is left to the next pass.
    ''' </summary>
    Public Sub TreeServerRefreshSpecific(ByVal strServerName As String)
        Try
            If TreeServerCollection.TreeServerDictionary.ContainsKey(strServerName) Then TreeServerCollection.TreeServerDictionary(strServerName).RefreshServer()
        Catch objException As Exception
            'In Case of Error
            ActivityLogger.Exception(objException, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Public Sub TreeServerRefreshStart()
        'Start Server Tree Auto Refresh
        Try
            TreeServerCollection.StartAutoRefresh()
        Catch objException As Exception
            'In Case of Error
            ActivityLogger.Exception(objException, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Public Sub TreeServerRefreshStop()
        'Stop Server Tree Auto Refresh
        Try
            TreeServerCollection.StopAutoRefresh()
        Catch objException As Exception
            'In Case of Error
            ActivityLogger.Exception(objException, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    Public Sub TreeRemoveAllServerGroupsNodes()
        'remove all server groups nodes
        TreeRemoveAllServerGroups()
    End Sub

    Public Sub TreeRemoveAllServerNodes(ByVal strGroupName As String)
        'remove all server nodes for a group name
        TreeRemoveAllServers(strGroupName)
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' After the clear, the server strip is set from the current server count, not from the now
    ''' empty tree.
    ''' </summary>
    Private Sub TreeRemoveAllServerGroups()
        'remove all group nodes from the tree
        Try
            'no need to update the tree
            usrTree.SuspendLayout()

            'remove all nodes
            usrTree.Nodes.Clear()

            'Update selection Strip
            If EnterpriseModule.Servers IsNot Nothing Then EnterpriseModule.SetServerStrip(EnterpriseModule.Servers.Count)
        Catch objException As Exception
            'In Case of Error
        Finally
            'resume layout
            usrTree.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Groups are matched on the node Text and the match is case-sensitive, whereas SetSelection
    ''' compares names case-insensitively.
    ''' </summary>
    Private Sub TreeRemoveAllServers(ByVal strGroupName As String)
        'remove all server node for all groups nodes from the tree
        Try
            'no need to update the tree
            usrTree.SuspendLayout()

            'change group name depending on server values
            If strGroupName = "" Then strGroupName = "- Default Servers Group -"

            'verify all servers nodes on all group nodes
            For Each treGroup As TreeNode In NodesGroups
                'if tree group node is like the one provided
                If treGroup.Text = strGroupName Then
                    'remove all child nodes
                    treGroup.Nodes.Clear()
                End If
            Next

            'Update selection Strip
            If EnterpriseModule.Servers IsNot Nothing Then EnterpriseModule.SetServerStrip(EnterpriseModule.Servers.Count)
        Catch objException As Exception
            'In Case of Error
        Finally
            'resume layout
            usrTree.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other methods, an empty name is not mapped to the default group here. Callers
    ''' must pass the group node's actual key. A missing key does nothing.
    ''' </summary>
    Private Sub TreeRemoveServerGroupNode(ByVal strGroupName As String)
        'remove server group node from the tree
        Try
            'no need to update the tree
            usrTree.SuspendLayout()

            'remove server group node
            If usrTree.Nodes.ContainsKey(strGroupName) = True Then usrTree.Nodes.Remove(usrTree.Nodes(strGroupName))
        Catch objException As Exception
            'In Case of Error
        Finally
            'resume layout
            usrTree.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' A new group node is bold and expanded. The context menu is checked on existing nodes too, so
    ''' every group node ends up with ctxServerGroup.
    ''' </summary>
    Private Sub TreeVerifyGroupNode(ByVal strGroupName As String)
        'verify server group node inside tree. if group node does not exist add him
        Try
            'no need to update the tree
            usrTree.SuspendLayout()

            'change group name depending on server values
            If strGroupName = "" Then strGroupName = "- Default Servers Group -"

            'add node if not existing
            If usrTree.Nodes.ContainsKey(strGroupName) = False Then
                'add new group node
                usrTree.Nodes.Add(strGroupName, strGroupName, "ServersGroup", "ServersGroup")

                'set node font to 'bold'
                usrTree.Nodes(strGroupName).NodeFont = New Font(usrTree.Font.FontFamily, usrTree.Font.Size, FontStyle.Bold)

                'expand group node
                usrTree.Nodes(strGroupName).Expand()
            End If

            'update contextmenu if nessary
            If usrTree.Nodes(strGroupName).ContextMenuStrip IsNot ctxServerGroup Then usrTree.Nodes(strGroupName).ContextMenuStrip = ctxServerGroup

        Catch objException As Exception
            'In Case of Error
        Finally
            'resume layout
            usrTree.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Exit Sub sits inside the Try, so the Finally still runs and ResumeLayout stays paired with
    ''' the SuspendLayout above. A server that is no longer in the Servers collection is skipped, so
    ''' a late refresh does not add back a node for a removed server.
    ''' </summary>
    Private Sub TreeVerifyServerNode(ByVal strGroupName As String, ByVal strServerName As String, ByVal strImageKey As String, ByVal strRemarks As String, ByVal objServer As SQLServer)
        'verify server node inside tree. if server node does not exist add him
        Try
            'no need to update the tree
            usrTree.SuspendLayout()

            'change group name depending on server values
            If strGroupName = "" Then strGroupName = "- Default Servers Group -"

            'ignore server if not present anymore on servers collection
            If Servers IsNot Nothing AndAlso Servers(strServerName) Is Nothing Then Exit Sub

            'rewrite remarks with server name
            If strRemarks <> "" Then strRemarks = "[" & strServerName & "]" & ControlChars.NewLine & strRemarks

            'verify group node
            TreeVerifyGroupNode(strGroupName)

            'add node if not existing
            If usrTree.Nodes(strGroupName).Nodes.ContainsKey(strGroupName & "|" & strServerName) = False Then
                'add new server node
                usrTree.Nodes(strGroupName).Nodes.Add(strGroupName & "|" & strServerName, strServerName, strImageKey, strImageKey)

                'set node font to 'regular'
                usrTree.Nodes(strGroupName).Nodes(strGroupName & "|" & strServerName).NodeFont = New Font(usrTree.Font.FontFamily, usrTree.Font.Size, FontStyle.Regular)
            End If

            'update node values and contextmenu if nessary
            With usrTree.Nodes(strGroupName).Nodes(strGroupName & "|" & strServerName)
                ' Each value is assigned only when it differs, so an unchanged node is not touched
                ' on every refresh.
                If .ImageKey <> strImageKey Then .ImageKey = strImageKey
                If .SelectedImageKey <> strImageKey Then .SelectedImageKey = strImageKey
                If .ToolTipText <> strRemarks Then .ToolTipText = strRemarks
                If .ContextMenuStrip IsNot cntServer Then .ContextMenuStrip = cntServer
                ' Passing Nothing for objServer keeps whatever Tag the node already has.
                If objServer IsNot Nothing AndAlso .Tag IsNot objServer Then .Tag = objServer
            End With

            'Update selection Strip
            If EnterpriseModule.Servers IsNot Nothing Then EnterpriseModule.SetServerStrip(EnterpriseModule.Servers.Count)
        Catch objException As Exception
            'In Case of Error
        Finally
            'resume layout
            usrTree.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' The server is also dropped from the refresh collection's dictionary, keyed by server name
    ''' only. A group node is removed when its last server node goes, and this includes the default
    ''' group.
    ''' </summary>
    Public Sub TreeRemoveServerNode(ByVal strGroupName As String, ByVal strServerName As String)
        'remove server node from the tree
        Try
            'no need to update the tree
            usrTree.SuspendLayout()

            'change group name depending on server values
            If strGroupName = "" Then strGroupName = "- Default Servers Group -"

            'remove server from tree server collection
            If TreeServerCollection.TreeServerDictionary.ContainsKey(strServerName) Then TreeServerCollection.TreeServerDictionary.Remove(strServerName)

            'if group node exists
            If usrTree.Nodes.ContainsKey(strGroupName) Then
                'remove node if existing
                If usrTree.Nodes(strGroupName).Nodes.ContainsKey(strGroupName & "|" & strServerName) Then
                    'remove server node
                    usrTree.Nodes(strGroupName).Nodes.Remove(usrTree.Nodes(strGroupName).Nodes(strGroupName & "|" & strServerName))
                End If

                'remove group node if not server is configured on it
                If usrTree.Nodes(strGroupName).Nodes.Count = 0 Then
                    'remove group node
                    usrTree.Nodes.Remove(usrTree.Nodes(strGroupName))
                End If
            End If

            'Update selection Strip
            If EnterpriseModule.Servers IsNot Nothing Then EnterpriseModule.SetServerStrip(EnterpriseModule.Servers.Count)
        Catch objException As Exception
            'In Case of Error
        Finally
            'resume layout
            usrTree.ResumeLayout()
        End Try
    End Sub

#Region " Databases "

    ''' <summary>
    ''' The databases are cleared only when both the group node and the server node exist. Otherwise
    ''' nothing happens.
    ''' </summary>
    Private Sub TreeRemoveAllDatabasesNodes(ByVal strGroupName As String, ByVal strServerName As String)
        'remove all database nodes for database group
        Try
            'no need to update the tree
            usrTree.SuspendLayout()

            'change group name depending on server values
            If strGroupName = "" Then strGroupName = "- Default Servers Group -"

            'if group and server nodes exist
            If usrTree.Nodes.ContainsKey(strGroupName) = True AndAlso usrTree.Nodes(strGroupName).Nodes.ContainsKey(strGroupName & "|" & strServerName) = True Then
                'clear all databases
                usrTree.Nodes(strGroupName).Nodes(strGroupName & "|" & strServerName).Nodes.Clear()
            End If
        Catch objException As Exception
            'In Case of Error
        Finally
            'resume layout
            usrTree.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is added when the group or server node is missing, so database nodes never create
    ''' their parents.
    ''' </summary>
    Private Sub TreeVerifyDatabaseNode(ByVal strGroupName As String, ByVal strServerName As String, ByVal strDatabaseName As String, ByVal strImageKey As String, ByVal strRemarks As String, ByVal strMaintTooltip As String, ByVal objDatabase As Database)
        'verify database node inside tree. if database node does not exist add him
        Try
            'no need to update the tree
            usrTree.SuspendLayout()

            'change group name depending on server values
            If strGroupName = "" Then strGroupName = "- Default Servers Group -"

            'check if the server node exist before going further
            If usrTree.Nodes.ContainsKey(strGroupName) AndAlso usrTree.Nodes(strGroupName).Nodes.ContainsKey(strGroupName & "|" & strServerName) = True Then
                'clear remarks
                Dim strToolTip As String = ""

                'set remarks on database node tooltip
                If strRemarks <> "" Or strMaintTooltip <> "" Then strToolTip = "[" & strServerName & "] " & strDatabaseName & ControlChars.NewLine & strRemarks & strMaintTooltip

                'add node if not existing
                If usrTree.Nodes(strGroupName).Nodes(strGroupName & "|" & strServerName).Nodes.ContainsKey(strGroupName & "|" & strServerName & "|" & strDatabaseName) = False Then
                    'add new database node
                    usrTree.Nodes(strGroupName).Nodes(strGroupName & "|" & strServerName).Nodes.Add(strGroupName & "|" & strServerName & "|" & strDatabaseName, strDatabaseName, strImageKey, strImageKey)

                    'set node font to 'regular'
                    usrTree.Nodes(strGroupName).Nodes(strGroupName & "|" & strServerName).Nodes(strGroupName & "|" & strServerName & "|" & strDatabaseName).NodeFont = New Font(usrTree.Font.FontFamily, usrTree.Font.Size, FontStyle.Regular)
                End If

                'get database node from tree
                Dim treDatabase As System.Windows.Forms.TreeNode = usrTree.Nodes(strGroupName).Nodes(strGroupName & "|" & strServerName).Nodes(strGroupName & "|" & strServerName & "|" & strDatabaseName)

                'update node values and contextmenu if nessary
                If treDatabase.ImageKey <> strImageKey Then treDatabase.ImageKey = strImageKey
                If treDatabase.SelectedImageKey <> strImageKey Then treDatabase.SelectedImageKey = strImageKey
                If treDatabase.ToolTipText <> strToolTip Then treDatabase.ToolTipText = strToolTip
                If treDatabase.ContextMenuStrip IsNot cntDatabase Then treDatabase.ContextMenuStrip = cntDatabase
                ' As with servers, a Nothing database keeps the existing Tag.
                If objDatabase IsNot Nothing AndAlso treDatabase.Tag IsNot objDatabase Then treDatabase.Tag = objDatabase

                'add DB node only if no database are in it
                If treDatabase.Nodes.Count = 0 Then
                    'add a empty object
                    treDatabase.Nodes.Add(".")
                End If
            End If
        Catch objException As Exception
            'In Case of Error
        Finally
            'resume layout
            usrTree.ResumeLayout()
        End Try
    End Sub

    Private Sub TreeRemoveDatabaseNode(ByVal strGroupName As String, ByVal strServerName As String, ByVal strDatabaseName As String)
        'remove database node from the tree
        Try
            'no need to update the tree
            usrTree.SuspendLayout()

            'change group name depending on server values
            If strGroupName = "" Then strGroupName = "- Default Servers Group -"

            'remove node if existing in tree
            If usrTree.Nodes.ContainsKey(strGroupName) AndAlso usrTree.Nodes(strGroupName).Nodes.ContainsKey(strGroupName & "|" & strServerName) = True Then
                'remove database node
                If usrTree.Nodes(strGroupName).Nodes(strGroupName & "|" & strServerName).Nodes.ContainsKey(strGroupName & "|" & strServerName & "|" & strDatabaseName) = True Then
                    ' The key is built from all three names. A database with the same name under
                    ' another server or group is not affected.
                    usrTree.Nodes(strGroupName).Nodes(strGroupName & "|" & strServerName).Nodes.Remove(usrTree.Nodes(strGroupName).Nodes(strGroupName & "|" & strServerName).Nodes(strGroupName & "|" & strServerName & "|" & strDatabaseName))
                End If
            End If
        Catch objException As Exception
            'In Case of Error
        Finally
            'resume layout
            usrTree.ResumeLayout()
        End Try
    End Sub

#End Region

#End Region

#Region " Tree Events "

    Private Sub treeServer_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles usrTree.AfterCheck
        'forward event
        RaiseEvent TreeAfterCheck(sender, e)
    End Sub

    ''' <summary>
    ''' The event is forwarded from Finally, so listeners are notified even when setting focus
    ''' fails.
    ''' </summary>
    Private Sub treeServer_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles usrTree.AfterSelect
        Try
            'set focus on control
            If Not Me.Focused Then Me.Focus()
        Catch objException As Exception
            'In Case of Error
            ActivityLogger.Exception(objException, Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        Finally
            'forward event
            RaiseEvent TreeAfterSelect(sender, e)
        End Try
    End Sub

    ''' <summary>
    ''' The cancel arguments are passed through unchanged, so the host can cancel the selection.
    ''' </summary>
    Private Sub treeServer_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles usrTree.BeforeSelect
        'forward event
        RaiseEvent TreeBeforeSelect(sender, e)
    End Sub

    Private Sub treeServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles usrTree.Click
        'forward event
        RaiseEvent TreeClick(sender, e)
    End Sub

#End Region

End Class
