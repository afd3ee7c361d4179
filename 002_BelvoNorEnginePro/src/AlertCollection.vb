''' <summary>
''' Keeps a list of Alert objects that all share the server given at construction. Callers add
''' alerts by passing the field values, and Add builds each Alert from them. The list itself comes
''' from CollectionBase.
''' </summary>
Public Class AlertCollection
    Inherits System.Collections.CollectionBase


    'Module level variables
    Private m_objServer As SQLServer

    'Class constructors
    Public Sub New(ByRef objServer As SQLServer)
        m_objServer = objServer
    End Sub
    ''' <summary>
    ''' Builds a collection that already holds one alert, by storing the server first and then
    ''' calling Add. The order matters because Add reads Server.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, _
                    ByVal strAlertName As String, _
                    ByVal strAlertDesc As String, _
                    ByVal strAlertCategory As String, _
                    ByVal strServerName As String, _
                    ByVal intAppliesTo As Integer, _
                    ByVal strAppliesToName As String, _
                    ByVal intSeverity As Integer, _
                    ByVal bolPopup As Boolean, _
                    ByVal bolEmail As Boolean, _
                    ByVal strEmailGroup As String, _
                    ByVal bolEventLog As Boolean)
        m_objServer = objServer
        Add(strAlertName, strAlertDesc, strAlertCategory, strServerName, intAppliesTo, strAppliesToName, intSeverity, bolPopup, bolEmail, strEmailGroup, bolEventLog)
    End Sub


    'Module level properties
    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property


    'Configurable options
    Public Sub Add(ByVal strAlertName As String, _
                    ByVal strAlertDesc As String, _
                    ByVal strAlertCategory As String, _
                    ByVal strServerName As String, _
                    ByVal intAppliesTo As Integer, _
                    ByVal strAppliesToName As String, _
                    ByVal intSeverity As Integer, _
                    ByVal bolPopup As Boolean, _
                    ByVal bolEmail As Boolean, _
                    ByVal strEmailGroup As String, _
                    ByVal bolEventLog As Boolean)

        ' Each new Alert receives this collection's server reference. The parameters are forwarded
        ' unchanged, so no name or value is validated or checked for duplicates here.
        List.Add(New Alert(Server, strAlertName, strAlertDesc, strAlertCategory, strServerName, intAppliesTo, strAppliesToName, intSeverity, bolPopup, bolEmail, strEmailGroup, bolEventLog))
    End Sub

End Class
