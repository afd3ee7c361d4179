''' <summary>
''' The items selected in the server tree, in selection order. Built from a usrTreeView's
''' SelectedNodes, from one TreeSelection, or empty and filled with Add.
''' </summary>
Public Class TreeSelectionCollection
    Inherits CollectionBase

    Public Sub New()
    End Sub

    Public Sub New(ByVal objSelection As TreeSelection)
        List.Add(objSelection)
    End Sub

    ''' <summary>
    ''' A node's depth gives its type (group 0, server 1, database 2, table 3 and system table 4,
    ''' the latter under the "_System Tables" folder), and its parents give the other names.
    ''' The folder node itself and the placeholder nodes under a database are not items.
    ''' </summary>
    Public Sub New(ByVal usrTree As usrTreeView)
        For Each treNode As TreeNode In usrTree.SelectedNodes
            Select Case CType(treNode.Level, TreeSelection.TreeSelectionTypeEnum)
                Case TreeSelection.TreeSelectionTypeEnum.Group
                    Add(TreeSelection.TreeSelectionTypeEnum.Group, treNode.Text, "", "", "", treNode.Tag)
                Case TreeSelection.TreeSelectionTypeEnum.Server
                    Add(TreeSelection.TreeSelectionTypeEnum.Server, treNode.Parent.Text, treNode.Text, "", "", treNode.Tag)
                Case TreeSelection.TreeSelectionTypeEnum.Database
                    Add(TreeSelection.TreeSelectionTypeEnum.Database, treNode.Parent.Parent.Text, treNode.Parent.Text, treNode.Text, "", treNode.Tag)
                Case TreeSelection.TreeSelectionTypeEnum.Table
                    If treNode.ImageKey = "Table" OrElse treNode.ImageKey = "View" Then
                        Add(TreeSelection.TreeSelectionTypeEnum.Table, treNode.Parent.Parent.Parent.Text, treNode.Parent.Parent.Text, treNode.Parent.Text, treNode.Text, treNode.Tag)
                    End If
                Case TreeSelection.TreeSelectionTypeEnum.SystemTable
                    Add(TreeSelection.TreeSelectionTypeEnum.SystemTable, treNode.Parent.Parent.Parent.Parent.Text, treNode.Parent.Parent.Parent.Text, treNode.Parent.Parent.Text, treNode.Text, treNode.Tag)
            End Select
        Next
    End Sub

    Default Public Overloads ReadOnly Property Item(ByVal intIndex As Integer) As TreeSelection
        Get
            Return CType(List.Item(intIndex), TreeSelection)
        End Get
    End Property

    ''' <summary>
    ''' The first item of the group whose own name (the table, database, server or group name by
    ''' its type) is strText, case insensitive; Nothing when there is none.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal strGroupName As String, ByVal strText As String) As TreeSelection
        Get
            For Each objItem As TreeSelection In List
                If String.Compare(objItem.GroupName, strGroupName, True) = 0 AndAlso String.Compare(ItemText(objItem), strText, True) = 0 Then
                    Return objItem
                End If
            Next
            Return Nothing
        End Get
    End Property

    Private Shared Function ItemText(ByVal objItem As TreeSelection) As String
        Select Case objItem.SelectionType
            Case TreeSelection.TreeSelectionTypeEnum.Group
                Return objItem.GroupName
            Case TreeSelection.TreeSelectionTypeEnum.Server
                Return objItem.ServerName
            Case TreeSelection.TreeSelectionTypeEnum.Database
                Return objItem.DatabaseName
            Case Else
                Return objItem.TableName
        End Select
    End Function

    Public Sub Add(ByVal objSelection As TreeSelection)
        List.Add(objSelection)
    End Sub

    Public Sub Add(ByVal enuSelectionType As TreeSelection.TreeSelectionTypeEnum, ByVal strGroupName As String, ByVal strServerName As String, ByVal strDatabaseName As String, ByVal strTableName As String, ByVal objItemObject As Object)
        List.Add(New TreeSelection(enuSelectionType, strGroupName, strServerName, strDatabaseName, strTableName, objItemObject))
    End Sub

End Class
