' Stand-in: the model side of Aga.Controls.Tree (the TreeViewAdv library, which no registry serves),
' with only the members the console calls: a tree model answers children and leaves for a path of
' node objects, and tells of changes through its four events.

Namespace Tree

    ''' <summary>The node objects from the root down to one node; the empty path is the root.</summary>
    Public Class TreePath

        Private ReadOnly m_arrPath As Object()

        Public Sub New()
            m_arrPath = New Object() {}
        End Sub

        Public Sub New(ByVal objParent As TreePath, ByVal objNode As Object)
            Dim arrPath(objParent.m_arrPath.Length) As Object
            objParent.m_arrPath.CopyTo(arrPath, 0)
            arrPath(arrPath.Length - 1) = objNode
            m_arrPath = arrPath
        End Sub

        Public ReadOnly Property FullPath As Object()
            Get
                Return m_arrPath
            End Get
        End Property

        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return m_arrPath.Length = 0
            End Get
        End Property

        ''' <summary>The node the path leads to, or Nothing for the root.</summary>
        Public ReadOnly Property LastNode As Object
            Get
                If IsEmpty Then Return Nothing
                Return m_arrPath(m_arrPath.Length - 1)
            End Get
        End Property

    End Class

    Public Class TreePathEventArgs
        Inherits EventArgs

        Public Sub New(ByVal objPath As TreePath)
            Me.Path = objPath
        End Sub

        Public ReadOnly Property Path As TreePath
    End Class

    ''' <summary>Names the parent path and the children that changed, came or went under it.</summary>
    Public Class TreeModelEventArgs
        Inherits TreePathEventArgs

        Public Sub New(ByVal objParent As TreePath, ByVal arrChildren As Object())
            MyBase.New(objParent)
            Me.Children = arrChildren
        End Sub

        Public ReadOnly Property Children As Object()
    End Class

    Public Interface ITreeModel
        Function GetChildren(ByVal treePath As TreePath) As IEnumerable
        Function IsLeaf(ByVal treePath As TreePath) As Boolean
        Event NodesChanged As EventHandler(Of TreeModelEventArgs)
        Event NodesInserted As EventHandler(Of TreeModelEventArgs)
        Event NodesRemoved As EventHandler(Of TreeModelEventArgs)
        Event StructureChanged As EventHandler(Of TreePathEventArgs)
    End Interface

End Namespace
