Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro

''' <summary>
''' Browses the folders (and, with ShowFiles, the files) of a managed server's host through the
''' server itself: drives from xp_fixeddrives, sub folders and files from xp_subdirs/xp_dirtree
''' (SQLServerBASE.BrowseDir/BrowseFiles). With no server given it lists every managed server.
''' Folders are read when their node is first expanded.
''' </summary>
Public Class dlgBrowse
    Private Const c_strNotLoaded As String = "."
    Private Const c_strFileKey As String = "file"

    Private m_bolCancelled As Boolean = True
    Private m_bolShowFiles As Boolean = False
    Private m_strStartLocation As String = ""
    Private m_strSelectedServerName As String = ""
    Private m_objSelectedTreeItem As TreeSelection
    Private m_strSelectedPath As String

    Public Sub New()
        InitializeComponent()
    End Sub

#Region " Properties "

    ''' <summary>
    ''' True unless the dialog was closed with OK on a folder or file.
    ''' </summary>
    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return m_bolCancelled
        End Get
    End Property

    Public Property ShowFiles() As Boolean
        Get
            Return m_bolShowFiles
        End Get
        Set(ByVal value As Boolean)
            m_bolShowFiles = value
        End Set
    End Property

    ''' <summary>
    ''' A folder or file path on the server; the tree opens at the deepest part of it that exists.
    ''' </summary>
    Public Property StartLocation() As String
        Get
            Return m_strStartLocation
        End Get
        Set(ByVal value As String)
            m_strStartLocation = value
        End Set
    End Property

    ''' <summary>
    ''' The server to browse; once a node is selected, the server it belongs to.
    ''' </summary>
    Public Property SelectedServerName() As String
        Get
            If treeBrowser.SelectedNode IsNot Nothing Then
                Return ServerNode(treeBrowser.SelectedNode).Text
            End If
            Return m_strSelectedServerName
        End Get
        Set(ByVal value As String)
            m_strSelectedServerName = value
        End Set
    End Property

    ''' <summary>
    ''' The tree item whose server is browsed when no server name is given.
    ''' </summary>
    Public Property SelectedTreeItem() As TreeSelection
        Get
            Return m_objSelectedTreeItem
        End Get
        Set(ByVal value As TreeSelection)
            m_objSelectedTreeItem = value
        End Set
    End Property

    ''' <summary>
    ''' The full path of the selected folder or file ("" for none or a server node); once OK
    ''' is pressed, the one chosen then (under Mono the closed dialog's tree selects nothing).
    ''' </summary>
    Public ReadOnly Property SelectedPath() As String
        Get
            If m_strSelectedPath IsNot Nothing Then Return m_strSelectedPath
            If treeBrowser.SelectedNode Is Nothing OrElse treeBrowser.SelectedNode.Tag Is Nothing Then Return ""
            Return treeBrowser.SelectedNode.Tag.ToString()
        End Get
    End Property

#End Region

#Region " Tree "

    Private Sub dlgBrowse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim strServerName As String = m_strSelectedServerName
            If strServerName = "" AndAlso m_objSelectedTreeItem IsNot Nothing Then strServerName = m_objSelectedTreeItem.ServerName

            treeBrowser.Nodes.Clear()
            For Each objServer As SQLServer In EnterpriseModule.Servers.Servers.Values
                If strServerName = "" OrElse String.Compare(objServer.Name, strServerName, True) = 0 Then
                    AddNode(treeBrowser.Nodes, objServer.Name, Nothing)
                End If
            Next

            If treeBrowser.Nodes.Count = 1 Then
                treeBrowser.Nodes(0).Expand()
                treeBrowser.SelectedNode = treeBrowser.Nodes(0)
                If Trim(m_strStartLocation) <> "" Then SelectStartLocation(treeBrowser.Nodes(0))
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Function AddNode(ByVal colNodes As TreeNodeCollection, ByVal strText As String, ByVal strPath As String) As TreeNode
        Dim treNode As TreeNode = colNodes.Add(strText)
        treNode.Tag = strPath
        treNode.Nodes.Add(c_strNotLoaded)
        Return treNode
    End Function

    Private Function ServerNode(ByVal treNode As TreeNode) As TreeNode
        While treNode.Parent IsNot Nothing
            treNode = treNode.Parent
        End While
        Return treNode
    End Function

    Private Sub treeBrowser_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles treeBrowser.BeforeExpand
        Try
            If e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Text = c_strNotLoaded AndAlso e.Node.Nodes(0).Tag Is Nothing Then
                Me.Cursor = Cursors.WaitCursor
                LoadChildren(e.Node)
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' A server node gets the host's drives, a drive or folder node its sub folders and, with
    ''' ShowFiles, its files (which have no children).
    ''' </summary>
    Private Sub LoadChildren(ByVal treNode As TreeNode)
        Dim objServer As SQLServer = EnterpriseModule.Servers.Item(ServerNode(treNode).Text)
        treNode.Nodes.Clear()

        If treNode.Tag Is Nothing Then
            For Each objDrive As LogicalDrive In New LogicalDriveCollection(objServer, LogicalDriveCollection.SortOrderEnum.ASC)
                AddNode(treNode.Nodes, objDrive.Drive & ":", objDrive.Drive & ":\")
            Next
            Return
        End If

        Dim strFolder As String = treNode.Tag.ToString()
        If Not strFolder.EndsWith("\") Then strFolder &= "\"
        For Each objRow As DataRow In objServer.BrowseDir(strFolder).Rows
            AddNode(treNode.Nodes, objRow(0).ToString(), strFolder & objRow(0).ToString())
        Next
        If ShowFiles Then
            For Each objRow As DataRow In objServer.BrowseFiles(strFolder).Rows
                treNode.Nodes.Add(c_strFileKey, objRow(0).ToString()).Tag = strFolder & objRow(0).ToString()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Walks StartLocation one part at a time ("D:\Backup\Full" gives D:, Backup, Full) and
    ''' selects the deepest node found.
    ''' </summary>
    Private Sub SelectStartLocation(ByVal treServer As TreeNode)
        Dim treCurrent As TreeNode = treServer
        For Each strPart As String In Trim(m_strStartLocation).Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim treFound As TreeNode = Nothing
            treCurrent.Expand()
            For Each treChild As TreeNode In treCurrent.Nodes
                If String.Compare(treChild.Text, strPart, True) = 0 Then
                    treFound = treChild
                    Exit For
                End If
            Next
            If treFound Is Nothing Then Exit For
            treCurrent = treFound
        Next
        treeBrowser.SelectedNode = treCurrent
    End Sub

#End Region

#Region " Buttons "

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' Throwing shows the message and keeps the dialog open for another choice.
            If SelectedPath = "" Then Throw New Exception("Please select a folder" & IIf(ShowFiles, " or a file", "").ToString())
            m_strSelectedPath = SelectedPath
            m_bolCancelled = False
            Me.Close()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_bolCancelled = True
        Me.Close()
    End Sub

    Private Sub treeBrowser_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles treeBrowser.NodeMouseDoubleClick
        ' Double-clicking a folder expands it; double-clicking a file chooses it.
        If e.Node.Name = c_strFileKey Then btnOk_Click(sender, e)
    End Sub

#End Region

End Class
