''' <summary>
''' Holds ezmsParam entries in the inherited list and finds them by id with a linear scan.
''' </summary>
Public Class ezmsParamCollection : Inherits CollectionBase

    Public Sub New()
    End Sub

    Default Public ReadOnly Property Item(ByVal intId As Integer) As ezmsParam
        Get
            For Each objItem As ezmsParam In List
                If objItem.Id = intId Then
                    Return objItem
                End If
            Next
            ' A missing id yields Nothing rather than an error; Add relies on this to skip
            ' duplicates, so the first control added for an id is kept.
            Return Nothing
        End Get
    End Property

    Public Sub Add(ByVal intId As Integer, ByRef cntObject As Control)
        If Item(intId) Is Nothing Then
            List.Add(New ezmsParam(intId, cntObject))
        End If
    End Sub

End Class
