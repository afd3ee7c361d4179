' Exposes the inner usrTree control's selection and top-level nodes as read-only properties.
Partial Public Class usrTreeServer
    Inherits System.Windows.Forms.UserControl

    Public ReadOnly Property SelectedItems() As TreeSelectionCollection
        Get
            Return usrTree.SelectedItems
        End Get
    End Property

    Public ReadOnly Property NodesGroups() As System.Windows.Forms.TreeNodeCollection
        Get
            ' Returns the tree's own node collection, so changes made through it alter the tree.
            Return Me.usrTree.Nodes
        End Get
    End Property

End Class
