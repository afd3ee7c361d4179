Imports System.IO
Imports System.Xml.Serialization

Public Class xmlScriptSerialization
    ''' <summary>
    ''' Takes ownership of the stream: Finally always closes and disposes it, on success or
    ''' failure, so callers must not reuse it afterwards. Any exception returns Nothing.
    ''' </summary>
    Public Function SerializeScript(ByVal XmlFileName As FileStream) As Script_Multiple
        Try

            ' Deserialize the XML stream
            Dim writer As New System.Xml.Serialization.XmlSerializer(GetType(Script_Multiple))
            Dim SuiteScript As New Script_Multiple
            SuiteScript = writer.Deserialize(XmlFileName)

            If SuiteScript Is Nothing = False Then
                ' We have successfully deserialized the XML back to the array
                Return SuiteScript
            Else
                'The suite script object is null
                Return Nothing
            End If

        Catch ex As Exception
            ' Could not deserialize the script file
            Return Nothing
        Finally
            XmlFileName.Close()
            XmlFileName.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' A missing file (FileMode.Open throws) and malformed XML both end in the Catch, so a
    ''' Nothing result does not say which one failed.
    ''' </summary>
    Public Function SerializeScript(ByVal FileName As String) As Script_Multiple

        Try
            Using XmlFileName As New FileStream(FileName, FileMode.Open)

                ' Open XML file for deserialization
                Dim writer As New System.Xml.Serialization.XmlSerializer(GetType(Script_Multiple))
                Dim StartInfo As New Script_Multiple
                StartInfo = writer.Deserialize(XmlFileName)
                Return StartInfo
            End Using
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


End Class
