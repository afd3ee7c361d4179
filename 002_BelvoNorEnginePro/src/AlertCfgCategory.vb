''' <summary>
''' Groups the alert configurations of one named category for one applies-to kind and rule name.
''' Alerts builds its AlertCfgCollection on first read from this object's server, applies-to kind,
''' category name and rule name, and caches it. Every later caller therefore shares the same
''' collection. That collection starts empty and holds only what its Add methods put in.
''' </summary>
Public Class AlertCfgCategory

    Private m_objServer As SQLServer
    Private m_enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum
    Private m_strCategoryName As String
    Private m_strAlertRuleName As String
    Private m_colAlertCfg As AlertCfgCollection

    Public Sub New(ByRef objServer As SQLServer, ByVal enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum, ByVal strCategoryName As String, ByVal strAlertRuleName As String)

        m_objServer = objServer

        m_enuAppliesTo = enuAppliesTo
        m_strCategoryName = strCategoryName
        m_strAlertRuleName = strAlertRuleName

    End Sub

    Private ReadOnly Property Server() As SQLServer
        Get
            Server = m_objServer
        End Get
    End Property

    Public ReadOnly Property AppliesTo() As CustomAlertDefinition.AlertAppliesToEnum
        Get
            AppliesTo = m_enuAppliesTo
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Name = m_strCategoryName
        End Get
    End Property

    Public ReadOnly Property RuleName() As String
        Get
            RuleName = m_strAlertRuleName
        End Get
    End Property

    Public ReadOnly Property Alerts() As AlertCfgCollection
        Get
            If m_colAlertCfg Is Nothing Then
                m_colAlertCfg = New AlertCfgCollection(Server, AppliesTo, Name, RuleName)
            End If
            Alerts = m_colAlertCfg
        End Get
    End Property

End Class
