Partial Public Class SQLServer

    'Structure 
    Public Structure TsmConnectionStructure
        Public TsmNodeName As String
        Public TsmPassword As String
        Public TsmOptionFile As String
    End Structure
End Class
