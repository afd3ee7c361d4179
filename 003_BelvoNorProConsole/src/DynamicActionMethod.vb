''' <summary>
''' Holds one executable step: a title, a delegate that takes one object, the parameter to pass to
''' it, and whether a failure should halt the steps after it. All values are set once in the
''' constructor and exposed only through read-only properties. DynamicActionForm honours the stop
''' flag, but DynamicActionExecution ignores it.
''' </summary>
Public Class DynamicActionMethod
    Public Delegate Sub ActionMethod(ByVal objParam As Object)

    Private m_strActionTitle As String
    Private m_objActionMethod As ActionMethod
    Private m_bolStopExecutionOnFailure As Boolean
    Private m_objParam As Object

    Public Sub New(ByVal strActionTitle As String, ByRef objActionMethod As ActionMethod, Optional ByVal bolStopExecutionOnFailure As Boolean = False, Optional ByVal objParam As Object = Nothing)
        m_strActionTitle = strActionTitle
        m_objActionMethod = objActionMethod
        m_bolStopExecutionOnFailure = bolStopExecutionOnFailure
        ' objParam defaults to Nothing, and the delegate receives Nothing when no parameter is
        ' given.
        m_objParam = objParam
    End Sub

    Public ReadOnly Property StopExecutionOnFailure() As Boolean
        Get
            Return m_bolStopExecutionOnFailure
        End Get
    End Property


    Public ReadOnly Property ActionTitle() As String
        Get
            Return m_strActionTitle
        End Get
    End Property

    Public ReadOnly Property Method() As ActionMethod
        Get
            Return m_objActionMethod
        End Get
    End Property

    Public ReadOnly Property Params() As Object
        Get
            Return m_objParam
        End Get
    End Property
End Class
