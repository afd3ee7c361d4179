''' <summary>
''' Root object of an alert definition package, holding only an array of definitions through a
''' read/write property and a parameterless constructor, which XmlSerializer needs.
''' </summary>
Public Class XmlAlertDefinitionCollection

    Private m_colXmlAlertDefinition() As XmlAlertDefinition

    Public Sub New()

    End Sub

    Public Sub New(ByVal colXmlAlertDefinition() As XmlAlertDefinition)
        m_colXmlAlertDefinition = colXmlAlertDefinition
    End Sub

    'Properties
    Public Property XmlAlertDefinitions() As XmlAlertDefinition()
        Get
            Return m_colXmlAlertDefinition
        End Get
        Set(ByVal Value As XmlAlertDefinition())
            m_colXmlAlertDefinition = Value
        End Set
    End Property

End Class
