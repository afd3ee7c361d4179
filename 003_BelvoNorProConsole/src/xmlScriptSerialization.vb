''' <summary>
''' Script_Multiple and Script are the object model that xmlScriptSerialization fills through
''' XmlSerializer: one array of Script entries, each a set of public string fields. XmlSerializer
''' needs the parameterless constructors to build instances.
''' </summary>
Public Class Script_Multiple
    Public multiScript As Script()
    Public Sub New()
    End Sub

    Public Sub New(ByVal multiScript() As Script)
        Me.multiScript = multiScript
    End Sub

End Class

Public Class Script
    Public FileName As String
    ''' <summary>
    ''' XmlSerializer maps fields to elements of the same name by default, so this lowercase field
    ''' reads an element called name.
    ''' </summary>
    Public name As String
    Public ScriptId As String
    Public Description As String
    Public Category As String
    Public DateUpdated As String
    Public FileVersion As String
    Public Action As String
    Public Sub New()
    End Sub

    Public Sub New(ByVal FileName As String, ByVal name As String, ByVal ScriptId As String, ByVal Description As String, ByVal Category As String, ByVal DateUpdated As String, ByVal FileVersion As String, ByVal Action As String)
        Me.FileName = FileName
        Me.name = name
        Me.ScriptId = ScriptId
        Me.Description = Description
        Me.Category = Category
        Me.DateUpdated = DateUpdated
        Me.FileVersion = FileVersion
        Me.Action = Action
    End Sub

End Class
