''' <summary>
''' Holds one raised alert as fixed values: its name, description, category, server, target,
''' severity and the popup, e-mail and event-log flags. Every value is set once by the constructor
''' and is only read afterwards. The target and severity are kept as plain integers and are cast to
''' their enums only when read.
''' </summary>
Public Class Alert

    'Module level variables
    Private m_objServer As SQLServer
    ''' <summary>
    ''' The field initializer runs when the object is created, before the constructor body, so
    ''' Started reports the moment the alert object was built.
    ''' </summary>
    Private m_dtmAlertStart As DateTime = Now
    Private m_strAlertName As String
    Private m_strAlertDesc As String
    Private m_strAlertCategory As String
    Private m_strServerName As String
    ''' <summary>
    ''' Kept as a raw integer; AppliesTo casts it to CustomAlertDefinition.AlertAppliesToEnum (0
    ''' SERVER, 1 DATABASE). CType does not validate enum values, so a stored 5 is returned as an
    ''' undefined enum value rather than failing.
    ''' </summary>
    Private m_intAppliesTo As Integer
    Private m_strAppliesToName As String
    ''' <summary>
    ''' Cast to AlertSeverityEnum by Severity in the same unchecked way, so 0 to 3 map to
    ''' INFORMATION through ERROR.
    ''' </summary>
    Private m_intSeverity As Integer
    Private m_bolPopup As Boolean
    Private m_bolEmail As Boolean
    Private m_strEmailGroup As String
    Private m_bolEventLog As Boolean

    'Class constructors
    Public Sub New(ByRef objServer As SQLServer, _
                    ByVal strAlertName As String, _
                    ByVal strAlertDesc As String, _
                    ByVal strAlertCategory As String, _
                    ByVal strServerName As String, _
                    ByVal intAppliesTo As Integer, _
                    ByVal strAppliesToName As String, _
                    ByVal intSeverity As Integer, _
                    ByVal bolPopup As Boolean, _
                    ByVal bolEmail As Boolean, _
                    ByVal strEmailGroup As String, _
                    ByVal bolEventLog As Boolean)
        m_objServer = objServer
        m_strAlertName = strAlertName
        m_strAlertDesc = strAlertDesc
        m_strAlertCategory = strAlertCategory
        m_strServerName = strServerName
        m_intAppliesTo = intAppliesTo
        m_strAppliesToName = strAppliesToName
        m_intSeverity = intSeverity
        m_bolPopup = bolPopup
        m_bolEmail = bolEmail
        m_strEmailGroup = strEmailGroup
        m_bolEventLog = bolEventLog
    End Sub


    'Module level properties
    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

    Public ReadOnly Property Started() As DateTime
        Get
            Return m_dtmAlertStart
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_strAlertName
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return m_strAlertDesc
        End Get
    End Property

    Public ReadOnly Property Category() As String
        Get
            Return m_strAlertCategory
        End Get
    End Property

    Public ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property

    Public ReadOnly Property AppliesTo() As CustomAlertDefinition.AlertAppliesToEnum
        Get
            Return CType(m_intAppliesTo, CustomAlertDefinition.AlertAppliesToEnum)
        End Get
    End Property

    Public ReadOnly Property AppliesToName() As String
        Get
            Return m_strAppliesToName
        End Get
    End Property

    Public ReadOnly Property Severity() As AlertSeverityEnum
        Get
            Return CType(m_intSeverity, AlertSeverityEnum)
        End Get
    End Property

    Public ReadOnly Property Popup() As Boolean
        Get
            Return m_bolPopup
        End Get
    End Property

    Public ReadOnly Property Email() As Boolean
        Get
            Return m_bolEmail
        End Get
    End Property

    Public ReadOnly Property EmailGroup() As String
        Get
            Return m_strEmailGroup
        End Get
    End Property

    Public ReadOnly Property EventLog() As Boolean
        Get
            Return m_bolEventLog
        End Get
    End Property

    ''' <summary>
    ''' ERROR is bracketed because it is a reserved word in Visual Basic.
    ''' </summary>
    Public Enum AlertSeverityEnum
        INFORMATION = 0
        SUCCEEDED = 1
        WARNING = 2
        [ERROR] = 3
    End Enum

    ''' <summary>
    ''' The values 1 and 2 match the current_status values that CustomAlertDefinition.DeleteSecure
    ''' compares and writes in sqlmanage..ET_ALERTS.
    ''' </summary>
    Public Enum AlertStatusEnum
        INACTIVE = 0
        ACTIVE = 1
        DISMISSED = 2
    End Enum

End Class
