' Holds the editable settings of one user-input parameter for a custom alert: its numeric id, the
' kind of control it appears as, the text around that control, list data, numeric limits and
' default values. The constructor fills every setting at once, and each one after the id can then
' be changed through its own property. The DisplayName, Description and Browsable attributes are
' what a property grid reads when it shows an object like this. The class stores values and
' derives the parameter name from the id; it does not interpret, parse or check them.
Imports System.Collections.Generic
Imports System
Imports BelvoNor.AlneTro.Common
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design

Public Class CustomAlertParam


    ''' <summary>
    ''' The fields are Protected, so a derived class can read or set them directly without going
    ''' through the Overridable properties below.
    ''' </summary>
    Protected m_intParamId As Integer
    Protected m_intControlWidth As Integer
    Protected m_enuControlType As CustomAlertParameter.AlertParamControlTypeEnum
    Protected m_strTextBefore As String
    Protected m_strTextAfter As String
    Protected m_enuListSource As CustomAlertParameter.AlertParamListSourceEnum
    Protected m_strListData As String
    Protected m_strListDefaultValue As String
    Protected m_intNumericMin As Integer
    Protected m_intNumericMax As Integer
    Protected m_intNumericDefaultValue As Integer
    Protected m_strTextDefaultValue As String
    Protected m_strDefaultValueSelected As String


    ''' <summary>
    ''' Each argument goes straight into its field, in field order. Nothing checks that the minimum
    ''' is below the maximum, that the numeric default lies between them, or that the strings are
    ''' non-null.
    ''' </summary>
    Public Sub New(ByVal intParamId As Integer, ByVal intControlWidth As Integer, ByVal enuControlType As CustomAlertParameter.AlertParamControlTypeEnum, ByVal strTextBefore As String, ByVal strTextAfter As String, ByVal enuListSource As CustomAlertParameter.AlertParamListSourceEnum, ByVal strListData As String, ByVal strListDefaultValue As String, ByVal intNumericMin As Integer, ByVal intNumericMax As Integer, ByVal intNumericDefaultValue As Integer, ByVal strTextDefaultValue As String, ByVal strDefaultValueSelected As String)

        m_intParamId = intParamId
        m_intControlWidth = intControlWidth
        m_enuControlType = enuControlType
        m_strTextBefore = strTextBefore
        m_strTextAfter = strTextAfter
        m_enuListSource = enuListSource
        m_strListData = strListData
        m_strListDefaultValue = strListDefaultValue
        m_intNumericMin = intNumericMin
        m_intNumericMax = intNumericMax
        m_intNumericDefaultValue = intNumericDefaultValue
        m_strTextDefaultValue = strTextDefaultValue
        m_strDefaultValueSelected = strDefaultValueSelected

    End Sub


    ''' <summary>
    ''' The id has no setter, so it is fixed by the constructor. Browsable(False) keeps it out of a
    ''' property grid, while ParamName below still shows the value derived from it.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property ParamId() As Integer
        Get
            Return m_intParamId
        End Get
    End Property

    <DisplayName("Parameter Name"), Description("You can use this parameter name for your queries and active alert description")> _
    Public Overridable ReadOnly Property ParamName() As String
        Get
            Return "@PARAM" & ParamId.ToString
        End Get
    End Property


    ''' <summary>
    ''' The width is stored exactly as given. Zero or negative values are accepted here.
    ''' </summary>
    <DisplayName("Control Width"), Description("The actual width of the user-control used in the notification settings screen")> _
    Public Overridable Property ControlWidth() As Integer
        Get
            Return m_intControlWidth
        End Get
        Set(ByVal value As Integer)
            m_intControlWidth = value
        End Set
    End Property

    ''' <summary>
    ''' The control type is kept separate from the list, numeric and text settings. Changing it does
    ''' not clear or reset the settings that belong to other control types.
    ''' </summary>
    <DisplayName("Control Type"), Description("The type of the user-input parameter control, which also defines the type of values it receives")> _
    Public Overridable Property ControlType() As CustomAlertParameter.AlertParamControlTypeEnum
        Get
            Return m_enuControlType
        End Get
        Set(ByVal value As CustomAlertParameter.AlertParamControlTypeEnum)
            m_enuControlType = value
        End Set
    End Property


    <DisplayName("Text Before"), Description("Text description to show BEFORE the parameter control")> _
    Public Overridable Property TextBefore() As String
        Get
            Return m_strTextBefore
        End Get
        Set(ByVal value As String)
            m_strTextBefore = value
        End Set
    End Property


    <DisplayName("Text After"), Description("Text description to show AFTER the parameter control")> _
    Public Overridable Property TextAfter() As String
        Get
            Return m_strTextAfter
        End Get
        Set(ByVal value As String)
            m_strTextAfter = value
        End Set
    End Property


    ''' <summary>
    ''' The source tells how ListData should be read. Changing it leaves ListData as it is.
    ''' </summary>
    <DisplayName("List Control Source"), Description("The source of the list values (can be manual or real-time selected")> _
    Public Overridable Property ListSource() As CustomAlertParameter.AlertParamListSourceEnum
        Get
            Return m_enuListSource
        End Get
        Set(ByVal value As CustomAlertParameter.AlertParamListSourceEnum)
            m_enuListSource = value
        End Set
    End Property


    ''' <summary>
    ''' The list data is kept as one raw string, either literal values or a query depending on
    ''' ListSource. It is not split or run here.
    ''' </summary>
    <DisplayName("List Control Data"), Description("The actual values of the list, if the source is MANUAL use comma seperated values (e.g. A;B;C), if the source is SELECT set the actual select query (returning one column only)")> _
    Public Overridable Property ListData() As String
        Get
            Return m_strListData
        End Get
        Set(ByVal value As String)
            m_strListData = value
        End Set
    End Property

    ''' <summary>
    ''' The default is not checked against ListData, so it may name a value that is not in the list.
    ''' </summary>
    <DisplayName("List Control Default Value"), Description("The default selected value from the list")> _
    Public Overridable Property ListDefaultValue() As String
        Get
            Return m_strListDefaultValue
        End Get
        Set(ByVal value As String)
            m_strListDefaultValue = value
        End Set
    End Property


    ''' <summary>
    ''' The minimum and maximum have separate setters. Setting one never adjusts the other or the
    ''' numeric default.
    ''' </summary>
    <DisplayName("Numeric Control Minimum Value"), Description("The minimum numeric value allowed for this parameter")> _
    Public Overridable Property MinimumValue() As Integer
        Get
            Return m_intNumericMin
        End Get
        Set(ByVal value As Integer)
            m_intNumericMin = value
        End Set
    End Property


    <DisplayName("Numeric Control Maximum Value"), Description("The maximum numeric value allowed for this parameter")> _
    Public Overridable Property MaximumValue() As Integer
        Get
            Return m_intNumericMax
        End Get
        Set(ByVal value As Integer)
            m_intNumericMax = value
        End Set
    End Property

    ''' <summary>
    ''' The default is not clamped to MinimumValue and MaximumValue when either limit changes.
    ''' </summary>
    <DisplayName("Numeric Control Default Value"), Description("The default numeric value for this parameter")> _
    Public Overridable Property DefaultNumericValue() As Integer
        Get
            Return m_intNumericDefaultValue
        End Get
        Set(ByVal value As Integer)
            m_intNumericDefaultValue = value
        End Set
    End Property


    ''' <summary>
    ''' This text default is independent of ListDefaultValue and DefaultNumericValue. All three are
    ''' stored side by side whatever the control type is.
    ''' </summary>
    <DisplayName("Text Control Default Value"), Description("The default textual value for this parameter")> _
    Public Overridable Property DefaultTextValue() As String
        Get
            Return m_strTextDefaultValue
        End Get
        Set(ByVal value As String)
            m_strTextDefaultValue = value
        End Set
    End Property


    ''' <summary>
    ''' Only the string is stored here. No code in this class runs it or lets it take precedence
    ''' over the other defaults.
    ''' </summary>
    <DisplayName("Default Value Selected"), Description("This overrides other default values, you may specify a query for selecting the default value dynamically, the query MUST return a single scalar result")> _
    Public Overridable Property DefaultValueSelected() As String
        Get
            Return m_strDefaultValueSelected
        End Get
        Set(ByVal value As String)
            m_strDefaultValueSelected = value
        End Set
    End Property


End Class
