Imports BelvoNor.Engine.Pro

Public Class UserPathCollection
    Inherits CollectionBase

    Default Public Overloads ReadOnly Property Item(ByVal strDescription As String) As UserPath
        Get
            For Each r As UserPath In List
                ' Compares with the trimmed Description; the first match wins, none gives Nothing.
                If r.Description = strDescription Then
                    Return r
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Add a path into the collection
    ''' </summary>
    ''' <param name="strPathDesc">Description</param>
    ''' <param name="enuPathType">Type</param>
    ''' <param name="strPathValue">Value</param>
    Public Sub Add(ByVal strPathDesc As String, ByVal enuPathType As RulePath.PathTypeEnum, ByVal strPathValue As String)
        ' Duplicate descriptions are accepted; lookups and removals reach only the first.
        List.Add(New UserPath(strPathDesc, enuPathType, strPathValue))
    End Sub

    ''' <summary>
    ''' Remove a path from collection by description 
    ''' </summary>
    ''' <param name="strPathDesc">Path Description</param>
    Public Sub Remove(ByVal strPathDesc As String)
        For Each r As UserPath In List
            If r.Description = strPathDesc Then
                List.Remove(r)
                ' Leaving at once stops the enumeration of a just-changed list; only the first
                ' match is removed.
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Update the path parameters and description with the new ones. Remove the path using the original item reference
    ''' and add a new path with the updated parameters.
    ''' </summary>
    ''' <param name="item">Reference to the path that needs to be updated</param>
    ''' <param name="strPathDesc">New path description</param>
    ''' <param name="enuPathType">New path type</param>
    ''' <param name="strPathValue">New path value</param>
    Public Sub Update(ByVal item As Object, ByVal strPathDesc As String, ByVal enuPathType As RulePath.PathTypeEnum, ByVal strPathValue As String)
        If List.Contains(item) Then
            List.Remove(item)
            ' Appended at the end, so the entry loses its original position.
            List.Add(New UserPath(strPathDesc, enuPathType, strPathValue))
        End If
    End Sub

End Class
