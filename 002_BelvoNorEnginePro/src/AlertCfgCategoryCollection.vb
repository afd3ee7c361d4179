''' <summary>
''' Keeps alert categories in a SortedDictionary keyed by category name, all sharing one server,
''' applies-to kind and rule name. The default Item creates a missing category on lookup instead of
''' throwing, so every read of a name leaves an entry behind. For example, reading "Disk" from an
''' empty collection adds that category and Count becomes 1. The private parameterless Add keeps
''' callers from adding through the plain overload.
''' </summary>
Public Class AlertCfgCategoryCollection
    Inherits SortedDictionary(Of String, AlertCfgCategory)

    Private m_objServer As SQLServer
    Private m_enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum
    Private m_strAlertRuleName As String

    Public Sub New(ByRef objServer As SQLServer, ByVal enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum, ByVal strAlertRuleName As String)

        m_objServer = objServer

        m_enuAppliesTo = enuAppliesTo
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

    Public ReadOnly Property RuleName() As String
        Get
            RuleName = m_strAlertRuleName
        End Get
    End Property

    Default Public Shadows ReadOnly Property Item(ByVal strCategoryName As String) As AlertCfgCategory
        Get
            If Not Me.ContainsKey(strCategoryName) Then
                MyBase.Add(strCategoryName, New AlertCfgCategory(Server, AppliesTo, strCategoryName, RuleName))
            End If
            Item = MyBase.Item(strCategoryName)

        End Get
    End Property

    Private Overloads Sub Add()
    End Sub

End Class
