''' <summary>
''' A CollectionBase subclass that adds no members of its own.
''' </summary>
Public Class ServerGroupCollection
    Inherits CollectionBase

End Class
