''' <summary>
''' Pairs an integer id with a control reference; both are set once in the constructor and exposed
''' read-only for lookup by ezmsParamCollection.
''' </summary>
Public Class ezmsParam

    Private m_intId As Integer
    Private m_cntObject As Control

    Public ReadOnly Property Id() As Integer
        Get
            Return m_intId
        End Get
    End Property

    Public ReadOnly Property ControlObject() As Control
        Get
            Return m_cntObject
        End Get
    End Property

    Public Sub New(ByVal intId As Integer, ByRef cntObject As Control)
        m_intId = intId
        m_cntObject = cntObject
    End Sub

End Class
