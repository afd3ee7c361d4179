' Stand-in: the TreeViewAdv control of Aga.Controls.Tree (a library no registry serves), with only
' the members the console calls. It shows the model it is given in a plain TreeView: each node's
' text and icon are read from the node object's properties that its node controls name
' (DataPropertyName), children are asked of the model when a node is first expanded (LoadOnDemand)
' or at once, and the model's change events reload the part of the tree they name.
Imports System.Collections.ObjectModel
Imports Aga.Controls.Tree.NodeControls

Namespace Tree

    Public Class TreeViewAdv
        Inherits Control

        Private Const c_strPending As String = "<pending>"
        Private ReadOnly m_tvwTree As New TreeView With {.Dock = DockStyle.Fill, .HideSelection = False}
        Private ReadOnly m_imgIcons As New ImageList
        Private ReadOnly m_dicIconIndex As New Dictionary(Of Image, Integer)
        Private m_objModel As ITreeModel

        Public Sub New()
            m_tvwTree.ImageList = m_imgIcons
            Me.Controls.Add(m_tvwTree)
            AddHandler m_tvwTree.BeforeExpand, AddressOf Tree_BeforeExpand
        End Sub

        ''' <summary>When set, a node's children are asked of the model only when it is first expanded.</summary>
        Public Property LoadOnDemand As Boolean

        ''' <summary>The controls that show each node; text boxes give its text, state icons its image.</summary>
        Public ReadOnly Property NodeControls As New Collection(Of NodeControl)

        Public Property Model As ITreeModel
            Get
                Return m_objModel
            End Get
            Set(ByVal value As ITreeModel)
                If m_objModel IsNot Nothing Then
                    RemoveHandler m_objModel.NodesChanged, AddressOf Model_NodesChanged
                    RemoveHandler m_objModel.NodesInserted, AddressOf Model_NodesChanged
                    RemoveHandler m_objModel.NodesRemoved, AddressOf Model_NodesChanged
                    RemoveHandler m_objModel.StructureChanged, AddressOf Model_StructureChanged
                End If
                m_objModel = value
                If m_objModel IsNot Nothing Then
                    AddHandler m_objModel.NodesChanged, AddressOf Model_NodesChanged
                    AddHandler m_objModel.NodesInserted, AddressOf Model_NodesChanged
                    AddHandler m_objModel.NodesRemoved, AddressOf Model_NodesChanged
                    AddHandler m_objModel.StructureChanged, AddressOf Model_StructureChanged
                End If
                LoadChildren(m_tvwTree.Nodes, New TreePath())
            End Set
        End Property

        ''' <summary>Fills a node list with the model's children of the path, each with its own children
        ''' loaded now, or left as a pending mark to load on expansion.</summary>
        Private Sub LoadChildren(ByVal colNodes As TreeNodeCollection, ByVal objPath As TreePath)
            m_tvwTree.BeginUpdate()
            Try
                colNodes.Clear()
                If m_objModel Is Nothing Then Exit Sub
                For Each objChild As Object In m_objModel.GetChildren(objPath)
                    Dim objChildPath As New TreePath(objPath, objChild)
                    Dim tnChild As New TreeNode With {.Tag = objChildPath}
                    ShowNode(tnChild, objChild)
                    colNodes.Add(tnChild)
                    If Not m_objModel.IsLeaf(objChildPath) Then
                        If LoadOnDemand Then
                            tnChild.Nodes.Add(c_strPending)
                        Else
                            LoadChildren(tnChild.Nodes, objChildPath)
                        End If
                    End If
                Next
            Finally
                m_tvwTree.EndUpdate()
            End Try
        End Sub

        ''' <summary>Sets a node's text and icon from the properties its node controls name.</summary>
        Private Sub ShowNode(ByVal tnNode As TreeNode, ByVal objNode As Object)
            Dim strText As String = ""
            For Each objControl As NodeControl In NodeControls
                Dim objValue As Object = objControl.GetValue(objNode)
                If TypeOf objControl Is NodeStateIcon Then
                    Dim imgIcon As Image = TryCast(objValue, Image)
                    If imgIcon IsNot Nothing Then
                        If Not m_dicIconIndex.ContainsKey(imgIcon) Then
                            m_imgIcons.Images.Add(imgIcon)
                            m_dicIconIndex.Add(imgIcon, m_imgIcons.Images.Count - 1)
                        End If
                        tnNode.ImageIndex = m_dicIconIndex(imgIcon)
                        tnNode.SelectedImageIndex = tnNode.ImageIndex
                    End If
                ElseIf objValue IsNot Nothing Then
                    strText &= If(strText = "", "", " ") & objValue.ToString
                End If
            Next
            tnNode.Text = strText
        End Sub

        Private Sub Tree_BeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs)
            If e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Tag Is Nothing AndAlso e.Node.Nodes(0).Text = c_strPending Then
                LoadChildren(e.Node.Nodes, DirectCast(e.Node.Tag, TreePath))
            End If
        End Sub

        ''' <summary>The node list that holds the children of a path, or Nothing when it is not shown.</summary>
        Private Function NodesOf(ByVal objPath As TreePath) As TreeNodeCollection
            Dim colNodes As TreeNodeCollection = m_tvwTree.Nodes
            If objPath Is Nothing Then Return colNodes
            For Each objNode As Object In objPath.FullPath
                Dim tnFound As TreeNode = Nothing
                For Each tnNode As TreeNode In colNodes
                    If tnNode.Tag IsNot Nothing AndAlso Object.Equals(DirectCast(tnNode.Tag, TreePath).LastNode, objNode) Then
                        tnFound = tnNode
                        Exit For
                    End If
                Next
                If tnFound Is Nothing Then Return Nothing
                colNodes = tnFound.Nodes
            Next
            Return colNodes
        End Function

        ''' <summary>Reloads the children under the changed path, unless they are still pending.</summary>
        Private Sub Reload(ByVal objPath As TreePath)
            If objPath Is Nothing Then objPath = New TreePath()
            Dim colNodes As TreeNodeCollection = NodesOf(objPath)
            If colNodes Is Nothing Then Exit Sub
            If colNodes.Count = 1 AndAlso colNodes(0).Tag Is Nothing Then Exit Sub
            LoadChildren(colNodes, objPath)
        End Sub

        Private Sub Model_NodesChanged(ByVal sender As Object, ByVal e As TreeModelEventArgs)
            Reload(e.Path)
        End Sub

        Private Sub Model_StructureChanged(ByVal sender As Object, ByVal e As TreePathEventArgs)
            Reload(e.Path)
        End Sub

    End Class

End Namespace

Namespace Tree.NodeControls

    ''' <summary>Shows one value of each node, read from the node object's property DataPropertyName.</summary>
    Public MustInherit Class NodeControl

        Public Property DataPropertyName As String = ""

        Friend Function GetValue(ByVal objNode As Object) As Object
            If objNode Is Nothing OrElse DataPropertyName = "" Then Return Nothing
            Dim objProperty As Reflection.PropertyInfo = objNode.GetType.GetProperty(DataPropertyName)
            If objProperty Is Nothing Then Return Nothing
            Return objProperty.GetValue(objNode, Nothing)
        End Function

    End Class

    ''' <summary>The node's text.</summary>
    Public Class NodeTextBox
        Inherits NodeControl
    End Class

    ''' <summary>The node's icon (an Image).</summary>
    Public Class NodeStateIcon
        Inherits NodeControl
    End Class

End Namespace
