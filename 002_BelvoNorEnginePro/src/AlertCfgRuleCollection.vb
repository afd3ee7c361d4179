' Caches AlertCfgRule objects by rule name for one AppliesTo value. The indexer never returns
' Nothing: an unknown name creates a rule in memory and stores it, so later lookups return that
' same object together with its lazily built attachment collections. Keys use the dictionary's
' default case-sensitive comparer, so Rule1 and rule1 become two entries. RemoveRuleFromList only
' drops the cached object, issues no query and ignores a missing name.
Imports BelvoNor.Engine.Base.PrivilegesBASE
Imports BelvoNor.Engine.Base.Query

Public Class AlertCfgRuleCollection
    Inherits Generic.Dictionary(Of String, AlertCfgRule)

#Region " Private members "

    Private m_objServer As SQLServer
    Private m_enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum

#End Region

#Region " Constructor "

    Public Sub New(ByRef objServer As SQLServer, ByVal enuAppliesTo As CustomAlertDefinition.AlertAppliesToEnum)
    
        m_objServer = objServer
        m_enuAppliesTo = enuAppliesTo
    
    End Sub

#End Region

#Region " Private properties "

    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

#End Region

#Region " AppliesTo "

    Public ReadOnly Property AppliesTo() As CustomAlertDefinition.AlertAppliesToEnum
        Get
            Return m_enuAppliesTo
        End Get
    End Property

#End Region

#Region " Default "

    Default Public ReadOnly Property Item(ByVal strRuleName As String) As AlertCfgRule
        Get
        
            'add the rule to the collection in memory
            If Not ContainsKey(strRuleName) Then
                Add(strRuleName, New AlertCfgRule(Server, AppliesTo, strRuleName))
            End If
        
            'get the notification rule
            Return MyBase.Item(strRuleName)
        
        End Get
    End Property

#End Region

#Region " RemoveRuleFromList "

    Public Sub RemoveRuleFromList(ByVal objParam As Object)
        RemoveRuleFromList(CType(objParam, String))
    End Sub

    Public Sub RemoveRuleFromList(ByVal strRuleName As String)
    
        If ContainsKey(strRuleName) Then
            Remove(strRuleName)
        End If
    
    End Sub

#End Region

End Class
