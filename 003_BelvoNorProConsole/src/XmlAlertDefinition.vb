''' <summary>
''' Holds one alert definition as a set of read/write values (names and texts, several queries,
''' monitor settings, flags and a default severity) together with a collection of parameter
''' definitions. An instance is built in one of two ways: the full constructor fills every field in
''' a single call, and the empty constructor leaves the fields at their defaults to be assigned
''' later through the properties. Each property only returns or replaces its field, with no checks,
''' so the object keeps exactly what it is given. The parameter definitions reach the alert only
''' through XmlAlertParamDefinitionCollection, the second class here, which wraps an array of
''' XmlAlertParamDefinition.
''' </summary>
Public Class XmlAlertDefinition
    Private m_strAlertName As String
    Private m_strAlertCategory As String
    Private m_intAppliesTo As Integer
    Private m_strAlertLineText As String
    Private m_intMonitorType As Integer
    Private m_strMonitorModifiedField As String
    Private m_strBaseQuery As String
    Private m_strAlertActiveText As String
    Private m_strMonitorExecutionContext As String
    Private m_bolMonitorTimeBased As Boolean
    Private m_bolActive As Boolean
    Private m_strPreliminaryQuery As String
    Private m_intMonitorTimeBasedDefaultInterval As Integer
    Private m_bolExecuteAction As Boolean
    Private m_strActionQuery As String
    Private m_bolUseForDefault As Boolean
    Private m_intDefaultSeverity As Integer
    Private m_bolAutoDismissAlert As Boolean

    ''' <summary>
    ''' Holds a reference to the collection object that was handed in, not a copy, so a later change
    ''' to that collection, such as replacing its array, is seen through AlertParams as well.
    ''' </summary>
    Private m_colXmlAlertParamDefinition As XmlAlertParamDefinitionCollection

    ''' <summary>
    ''' Leaves every string field and the parameter collection as Nothing, the integers at 0 and the
    ''' flags False, so code reading AlertParams must allow for Nothing until a value is assigned.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' All arguments are positional and many share a type, so two swapped strings or booleans
    ''' compile and are stored without complaint; no argument is checked, and the parameter
    ''' collection comes last even though it is assigned partway through the body.
    ''' </summary>
    Public Sub New(ByVal strAlertName As String, _
                   ByVal strAlertCategory As String, _
                   ByVal intAppliesTo As Integer, _
                   ByVal strAlertLineText As String, _
                   ByVal intMonitorType As Integer, _
                   ByVal strMonitorModifiedField As String, _
                   ByVal strBaseQuery As String, _
                   ByVal strAlertActiveText As String, _
                   ByVal strMonitorExecutionContext As String, _
                   ByVal bolMonitorTimeBased As Boolean, _
                   ByVal bolActive As Boolean, _
                   ByVal strPreliminaryQuery As String, _
                   ByVal intMonitorTimeBasedDefaultInterval As String, _
                   ByVal bolExecuteAction As Boolean, _
                   ByVal strActionQuery As String, _
                   ByVal bolUseForDefault As Boolean, _
                   ByVal intDefaultSeverity As Integer, _
                   ByVal bolAutoDismissAlert As Boolean, _
                   ByVal colXmlAlertParamDefinition As XmlAlertParamDefinitionCollection)

        m_strAlertName = strAlertName
        m_strAlertCategory = strAlertCategory
        m_intAppliesTo = intAppliesTo
        m_strAlertLineText = strAlertLineText
        m_intMonitorType = intMonitorType
        m_strMonitorModifiedField = strMonitorModifiedField
        m_strBaseQuery = strBaseQuery
        m_strAlertActiveText = strAlertActiveText
        m_strMonitorExecutionContext = strMonitorExecutionContext
        m_bolMonitorTimeBased = bolMonitorTimeBased
        m_bolActive = bolActive
        m_strPreliminaryQuery = strPreliminaryQuery
        ' The interval arrives as a String and is converted to Integer on this assignment, so "30"
        ' is stored as 30, while text that cannot be read as a number makes the constructor throw
        ' InvalidCastException.
        m_intMonitorTimeBasedDefaultInterval = intMonitorTimeBasedDefaultInterval
        m_colXmlAlertParamDefinition = colXmlAlertParamDefinition
        m_bolExecuteAction = bolExecuteAction
        m_strActionQuery = strActionQuery
        m_bolUseForDefault = bolUseForDefault
        m_intDefaultSeverity = intDefaultSeverity
        m_bolAutoDismissAlert = bolAutoDismissAlert
    End Sub

    Public Property AlertName() As String
        Get
            Return m_strAlertName
        End Get
        Set(ByVal Value As String)
            m_strAlertName = Value
        End Set
    End Property

    Public Property AlertCategory() As String
        Get
            Return m_strAlertCategory
        End Get
        Set(ByVal Value As String)
            m_strAlertCategory = Value
        End Set
    End Property

    Public Property AppliesTo() As Integer
        Get
            Return m_intAppliesTo
        End Get
        Set(ByVal Value As Integer)
            m_intAppliesTo = Value
        End Set
    End Property

    Public Property AlertLineText() As String
        Get
            Return m_strAlertLineText
        End Get
        Set(ByVal Value As String)
            m_strAlertLineText = Value
        End Set
    End Property

    Public Property MonitorType() As Integer
        Get
            Return m_intMonitorType
        End Get
        Set(ByVal Value As Integer)
            m_intMonitorType = Value
        End Set
    End Property

    Public Property MonitorModifiedField() As String
        Get
            Return m_strMonitorModifiedField
        End Get
        Set(ByVal Value As String)
            m_strMonitorModifiedField = Value
        End Set
    End Property

    Public Property BaseQuery() As String
        Get
            Return m_strBaseQuery
        End Get
        Set(ByVal Value As String)
            m_strBaseQuery = Value
        End Set
    End Property

    Public Property AlertActiveText() As String
        Get
            Return m_strAlertActiveText
        End Get
        Set(ByVal Value As String)
            m_strAlertActiveText = Value
        End Set
    End Property

    Public Property MonitorExecutionContext() As String
        Get
            Return m_strMonitorExecutionContext
        End Get
        Set(ByVal Value As String)
            m_strMonitorExecutionContext = Value
        End Set
    End Property

    Public Property MonitorTimeBased() As Boolean
        Get
            Return m_bolMonitorTimeBased
        End Get
        Set(ByVal Value As Boolean)
            m_bolMonitorTimeBased = Value
        End Set
    End Property

    Public Property Active() As Boolean
        Get
            Return m_bolActive
        End Get
        Set(ByVal Value As Boolean)
            m_bolActive = Value
        End Set
    End Property

    Public Property PreliminaryQuery() As String
        Get
            Return m_strPreliminaryQuery
        End Get
        Set(ByVal Value As String)
            m_strPreliminaryQuery = Value
        End Set
    End Property

    Public Property MonitorTimeBasedDefaultInterval() As Integer
        Get
            Return m_intMonitorTimeBasedDefaultInterval
        End Get
        Set(ByVal Value As Integer)
            m_intMonitorTimeBasedDefaultInterval = Value
        End Set
    End Property

    Public Property ExecuteAction() As Boolean
        Get
            Return m_bolExecuteAction
        End Get
        Set(ByVal Value As Boolean)
            m_bolExecuteAction = Value
        End Set
    End Property

    Public Property ActionQuery() As String
        Get
            Return m_strActionQuery
        End Get
        Set(ByVal Value As String)
            m_strActionQuery = Value
        End Set
    End Property

    Public Property UseForDefault() As Boolean
        Get
            Return m_bolUseForDefault
        End Get
        Set(ByVal Value As Boolean)
            m_bolUseForDefault = Value
        End Set
    End Property

    Public Property DefaultSeverity() As Integer
        Get
            Return m_intDefaultSeverity
        End Get
        Set(ByVal Value As Integer)
            m_intDefaultSeverity = Value
        End Set
    End Property

    Public Property AutoDismissAlert() As Boolean
        Get
            Return m_bolAutoDismissAlert
        End Get
        Set(ByVal Value As Boolean)
            m_bolAutoDismissAlert = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored collection object itself, so a caller can change its array and affect
    ''' this alert; after the empty constructor it returns Nothing until something is assigned.
    ''' </summary>
    Public Property AlertParams() As XmlAlertParamDefinitionCollection
        Get
            Return m_colXmlAlertParamDefinition
        End Get
        Set(ByVal Value As XmlAlertParamDefinitionCollection)
            m_colXmlAlertParamDefinition = Value
        End Set
    End Property

End Class

''' <summary>
''' Wraps an array of parameter definitions so an alert can carry them as one object; it adds no
''' counting, lookup or bounds logic of its own.
''' </summary>
Public Class XmlAlertParamDefinitionCollection
    Private m_colXmlAlertParamDefinition As XmlAlertParamDefinition()

    ''' <summary>
    ''' Leaves the array as Nothing rather than empty, so a loop over XmlAlertParamDefinitions needs
    ''' a Nothing check first.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Keeps the caller's array itself, so later writes by the caller to its elements are visible
    ''' through this collection.
    ''' </summary>
    Public Sub New(ByVal colXmlAlertParamDefinition As XmlAlertParamDefinition())
        m_colXmlAlertParamDefinition = colXmlAlertParamDefinition

    End Sub

    ''' <summary>
    ''' Setting replaces the whole array; nothing here adds or removes a single definition, so
    ''' growing the list means building a new array and assigning it.
    ''' </summary>
    Public Property XmlAlertParamDefinitions() As XmlAlertParamDefinition()
        Get
            Return m_colXmlAlertParamDefinition
        End Get
        Set(ByVal Value As XmlAlertParamDefinition())
            m_colXmlAlertParamDefinition = Value
        End Set
    End Property

End Class
