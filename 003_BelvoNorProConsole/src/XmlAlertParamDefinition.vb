''' <summary>
''' Describes one alert parameter: an id, a control type and width, list source, data and default,
''' numeric minimum, maximum and default, a text default, text-before and text-after strings, and a
''' selected default value. It is filled either by the 13-argument constructor or property by
''' property after the empty one, and each property only reads or writes its own field, without
''' validation or links between fields.
''' </summary>
Public Class XmlAlertParamDefinition
	Private m_intParamId As Integer
	Private m_intControlType As Integer
	Private m_intControlWidth As Integer
	Private m_intListSource As Integer
	Private m_strListData As String
	Private m_strListDefaultValue As String
	''' <summary>
	''' Minimum, maximum and default are stored independently: nothing here keeps NumericDefault
	''' between NumericMin and NumericMax, or NumericMin at or below NumericMax, so a set such as
	''' min 10, max 5, default 50 is accepted as is and any such rule must be kept by the code that
	''' fills or reads these values.
	''' </summary>
	Private m_intNumericMin As Integer
	Private m_intNumericMax As Integer
	Private m_intNumericDefault As Integer
	Private m_strTextDefault As String
	Private m_strTextBefore As String
	Private m_strTextAfter As String
	Private m_strDefaultValueSelected As String

       ''' <summary>
       ''' Leaves all strings Nothing and all integers 0, so ParamId and the numeric limits read as
       ''' 0 until they are set.
       ''' </summary>
       Public Sub New()

       End Sub

       ''' <summary>
       ''' Takes the 13 values in the same order as the fields; integers and strings are
       ''' interleaved, so two arguments of the same type swapped by position are accepted silently.
       ''' </summary>
       Public Sub New(ByVal intParamId As Integer, ByVal intControlType As Integer, ByVal intControlWidth As Integer, _
                      ByVal intListSource As Integer, ByVal strListData As String, ByVal strListDefaultValue As String, _
                      ByVal intNumericMin As Integer, ByVal intNumericMax As Integer, ByVal intNumericDefault As Integer, _
                      ByVal strTextDefault As String, ByVal strTextBefore As String, ByVal strTextAfter As String, ByVal strDefaultValueSelected As String)

           m_intParamId = intParamId
           m_intControlType = intControlType
           m_intControlWidth = intControlWidth
           m_intListSource = intListSource
           m_strListData = strListData
           m_strListDefaultValue = strListDefaultValue
           m_intNumericMin = intNumericMin
           m_intNumericMax = intNumericMax
           m_intNumericDefault = intNumericDefault
           m_strTextDefault = strTextDefault
           m_strTextBefore = strTextBefore
           m_strTextAfter = strTextAfter
           m_strDefaultValueSelected = strDefaultValueSelected

       End Sub

	Public Property ParamId() As Integer
		Get
               Return m_intParamId
		End Get
		Set(ByVal Value As Integer)
               m_intParamId = Value
		End Set
	End Property

       Public Property ControlType() As Integer
           Get
               Return m_intControlType
           End Get
           Set(ByVal Value As Integer)
               m_intControlType = Value
           End Set
       End Property

       Public Property ControlWidth() As Integer
           Get
               Return m_intControlWidth
           End Get
           Set(ByVal Value As Integer)
               m_intControlWidth = Value
           End Set
       End Property

       Public Property ListSource() As Integer
           Get
               Return m_intListSource
           End Get
           Set(ByVal Value As Integer)
               m_intListSource = Value
           End Set
       End Property

       Public Property ListData() As String
           Get
               Return m_strListData
           End Get
           Set(ByVal Value As String)
               m_strListData = Value
           End Set
       End Property

       Public Property ListDefaultValue() As String
           Get
               Return m_strListDefaultValue
           End Get
           Set(ByVal Value As String)
               m_strListDefaultValue = Value
           End Set
       End Property

       Public Property NumericMin() As Integer
           Get
               Return m_intNumericMin
           End Get
           Set(ByVal Value As Integer)
               m_intNumericMin = Value
           End Set
       End Property

       Public Property NumericMax() As Integer
           Get
               Return m_intNumericMax
           End Get
           Set(ByVal Value As Integer)
               m_intNumericMax = Value
           End Set
       End Property

       Public Property NumericDefault() As Integer
           Get
               Return m_intNumericDefault
           End Get
           Set(ByVal Value As Integer)
               m_intNumericDefault = Value
           End Set
       End Property

       Public Property TextDefault() As String
           Get
               Return m_strTextDefault
           End Get
           Set(ByVal Value As String)
               m_strTextDefault = Value
           End Set
       End Property

       Public Property TextBefore() As String
           Get
               Return m_strTextBefore
           End Get
           Set(ByVal Value As String)
               m_strTextBefore = Value
           End Set
       End Property

       Public Property TextAfter() As String
           Get
               Return m_strTextAfter
           End Get
           Set(ByVal Value As String)
               m_strTextAfter = Value
           End Set
       End Property

       ''' <summary>
       ''' Kept separately from ListDefaultValue and TextDefault; this class neither ties the three
       ''' together nor picks one of them by ControlType.
       ''' </summary>
       Public Property DefaultValueSelected() As String
           Get
               Return m_strDefaultValueSelected
           End Get
           Set(ByVal Value As String)
               m_strDefaultValueSelected = Value
           End Set
       End Property

   End Class
