''' <summary>
''' Exposes only a Name property, which always returns an empty string.
''' </summary>
Public Class ServerGroup


    Public ReadOnly Property Name() As String
        Get
            Return ""
        End Get
    End Property
End Class
