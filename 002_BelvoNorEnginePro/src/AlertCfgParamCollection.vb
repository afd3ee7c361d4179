''' <summary>
''' Holds nine numbered text parameters, IDs 1 to 9, each wrapped in an AlertCfgParam whose Value
''' can be changed in place. The collection constructor adds all nine, and because it is a
''' SortedDictionary, enumeration also runs from 1 to 9. Its indexer throws for any ID outside 1 to
''' 9. If a valid ID has been removed through the base dictionary, the indexer re-adds it with an
''' empty value, so a lookup of 1 to 9 never fails for a missing key.
''' </summary>
Public Class AlertCfgParam

#Region " Private members "

    Private m_intParamId As Integer
    Private m_strParamValue As String

#End Region

#Region " Constructor "

    Public Sub New(ByVal intParamId As Integer, ByVal strParamValue As String)
        m_intParamId = intParamId
        m_strParamValue = strParamValue
    End Sub

#End Region

#Region " Id "

    Public ReadOnly Property Id() As Integer
        Get
            Return m_intParamId
        End Get
    End Property

#End Region

#Region " Value "

    Public Property Value() As String
        Get
            Return m_strParamValue
        End Get
        Set(ByVal Value As String)
            m_strParamValue = Value
        End Set
    End Property

#End Region

End Class

Public Class AlertCfgParamCollection
    Inherits Generic.SortedDictionary(Of Integer, AlertCfgParam)

#Region " Constructor "

    Public Sub New(ByVal strParam1 As String, _
        ByVal strParam2 As String, _
        ByVal strParam3 As String, _
        ByVal strParam4 As String, _
        ByVal strParam5 As String, _
        ByVal strParam6 As String, _
        ByVal strParam7 As String, _
        ByVal strParam8 As String, _
        ByVal strParam9 As String)
    
        Add(1, strParam1)
        Add(2, strParam2)
        Add(3, strParam3)
        Add(4, strParam4)
        Add(5, strParam5)
        Add(6, strParam6)
        Add(7, strParam7)
        Add(8, strParam8)
        Add(9, strParam9)
    
    End Sub

#End Region

#Region " Default "

    Default Public ReadOnly Property Item(ByVal intParamId As Integer) As AlertCfgParam
        Get
            If intParamId > 9 Or intParamId < 1 Then
                Throw New Exception("Invalid parameter ID (" & intParamId.ToString & ")")
            End If
            If Not MyBase.ContainsKey(intParamId) Then
                MyBase.Add(intParamId, New AlertCfgParam(intParamId, ""))
            End If
            Return MyBase.Item(intParamId)
        End Get
    End Property

#End Region

#Region " Add "

    Private Sub Add(ByVal intParamId As Integer, ByVal strParamValue As String)
        MyBase.Add(intParamId, New AlertCfgParam(intParamId, strParamValue))
    End Sub

#End Region

End Class
