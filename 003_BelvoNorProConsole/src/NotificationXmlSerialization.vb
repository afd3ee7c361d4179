' Reads and writes a whole alert definition package as one XML file at the path given to the
' constructor, using an XmlSerializer built for XmlAlertDefinitionCollection. The path is fixed
' for each instance, so reads and writes on one object always use the same file. No other state is
' shared between the two methods. A read opens the file only if it exists. A write deletes any
' existing file and then creates a new UTF-16 one.
Imports System.IO
Imports System.Xml.Serialization

Public Class NotificationXmlSerialization

    Private m_strNotificationPackageFileName As String

    'Constructs
    Public Sub New(ByVal strNotificationPackageFileName As String)
        ' The path is stored without checks; an empty or invalid path makes File.Exists false on
        ' read and throws on write.
        m_strNotificationPackageFileName = strNotificationPackageFileName
    End Sub

    'Properties
    Public ReadOnly Property NotificationPackageFileName() As String
        Get
            Return m_strNotificationPackageFileName
        End Get
    End Property

    'Public Methods
    Public Function ReadAlertDefinitionPackage() As XmlAlertDefinitionCollection

        Dim objXmlFileStream As FileStream = Nothing
        ' A missing file returns Nothing. Any failure to open or deserialize is raised to the
        ' caller.
        If System.IO.File.Exists(NotificationPackageFileName) = True Then
            Try

                ' This FileStream constructor asks for read/write access, so a read-only file
                ' throws here even after passing the existence check.
                objXmlFileStream = New FileStream(NotificationPackageFileName, FileMode.Open)

                Dim objXmlSerializer As New XmlSerializer(GetType(XmlAlertDefinitionCollection))
                Dim objXmlAlertDefinitionCollection As New XmlAlertDefinitionCollection

                ' The empty instance from the line above is discarded; a root element that does
                ' not match the type throws InvalidOperationException.
                objXmlAlertDefinitionCollection = CType(objXmlSerializer.Deserialize(objXmlFileStream), XmlAlertDefinitionCollection)

                Return objXmlAlertDefinitionCollection

            Catch objException As Exception
                Throw
            Finally
                ' This also runs after the Return inside the Try, so the stream is closed on
                ' success as well as on failure.
                If Not objXmlFileStream Is Nothing Then
                    objXmlFileStream.Close()
                End If
            End Try
        End If

        Return Nothing

    End Function

    Public Sub WriteAlertDefinitionPackage(ByVal colXmlAlertDefinitionCollection As XmlAlertDefinitionCollection)

        Dim objXmlSerializer As New XmlSerializer(GetType(XmlAlertDefinitionCollection))
        Dim objXmlFileStream As FileStream = Nothing

        Try
            If File.Exists(NotificationPackageFileName) = True Then
                ' The old file is gone before the new one is created, so a failure after this
                ' point leaves no package on disk.
                File.Delete(NotificationPackageFileName)
            End If

            objXmlFileStream = New FileStream(NotificationPackageFileName, FileMode.Create)

            ' Encoding.Unicode writes UTF-16 with a byte order mark, which the reader detects when
            ' deserializing.
            Dim objXmlTextWriter As New System.Xml.XmlTextWriter(objXmlFileStream, System.Text.Encoding.Unicode)
            objXmlSerializer.Serialize(objXmlTextWriter, colXmlAlertDefinitionCollection)
            ' Closing the writer also closes the underlying stream; the second close in Finally is
            ' allowed on a closed stream.
            objXmlTextWriter.Close()

        Catch objException As Exception
            ' Write errors reach the caller, as read errors do.
            Throw objException
        Finally
            If Not objXmlFileStream Is Nothing Then
                objXmlFileStream.Close()
            End If
        End Try

    End Sub

End Class
