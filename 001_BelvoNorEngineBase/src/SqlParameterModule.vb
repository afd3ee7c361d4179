Imports System.Data.SqlClient

''' <summary>
''' Builds the SqlParameters that new statements pass to Query's Execute* methods.
''' </summary>
Friend Module SqlParameterModule

    ''' <summary>
    ''' Nothing (an empty Integer? too) is sent as NULL; the type follows the value.
    ''' </summary>
    Friend Function SqlParameterOf(ByVal strName As String, ByVal objValue As Object) As SqlParameter
        Dim objParameter As New SqlParameter()
        objParameter.ParameterName = strName
        If objValue Is Nothing Then
            objParameter.Value = DBNull.Value
        Else
            objParameter.Value = objValue
        End If
        Return objParameter
    End Function

End Module
