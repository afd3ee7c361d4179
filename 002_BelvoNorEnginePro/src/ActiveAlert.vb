Imports BelvoNor.Engine.Base.Query
Imports BelvoNor.Engine.Base.PrivilegesBASE

''' <summary>
''' Holds one ET_ALERTS row as it was read. The properties never go back to the database.
''' </summary>
Public Class ActiveAlert

#Region " Private members "

    ''' <summary>
    ''' Server connection kept from construction; only Dismiss uses it, for the privilege check, the
    ''' update and the audit entry, while no property getter reads it.
    ''' </summary>
    Private m_objServer As SQLServer
    ''' <summary>
    ''' Row id that Dismiss places in the UPDATE's WHERE clause and in the audit text; Dismiss
    ''' refuses to run when it is 0.
    ''' </summary>
    Private m_intAlertId As Integer
    Private m_strAlertName As String
    ''' <summary>
    ''' Status as loaded; Dismiss writes current_status 2 to the row but leaves this field
    ''' untouched, so the new state is only visible after the row is read again.
    ''' </summary>
    Private m_enuAlertStatus As Alert.AlertStatusEnum
    Private m_dtmStartDate As Date
    Private m_intAppliesTo As Integer
    ''' <summary>
    ''' Display name for AppliesTo, kept as handed in; nothing here checks that it matches the
    ''' number.
    ''' </summary>
    Private m_strAppliesToName As String
    Private m_strCategory As String
    Private m_strDescription As String
    ''' <summary>
    ''' Popup, Email, EmailGroup and EventLog are stored side by side; this class never links them,
    ''' so EmailGroup is kept even when Email is False.
    ''' </summary>
    Private m_bolPopup As Boolean
    Private m_bolEmail As Boolean
    Private m_strEmailGroup As String
    Private m_bolEventLog As Boolean
    Private m_enuSeverity As Alert.AlertSeverityEnum

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Values are stored exactly as given, with no validation; the collection passes defaults
    ''' for null columns.
    ''' </summary>
    Public Sub New(ByRef objServer As SQLServer, ByVal strAlertName As String, ByVal intAlertId As Integer, ByVal enuAlertStatus As Alert.AlertStatusEnum, ByVal dtmStartDate As Date, ByVal intAppliesTo As Integer, ByVal strAppliesToName As String, ByVal strCategory As String, ByVal strDescription As String, ByVal bolPopup As Boolean, ByVal bolEmail As Boolean, ByVal enuSeverity As Alert.AlertSeverityEnum, ByVal strEmailGroup As String, ByVal bolEventLog As Boolean)
        ' The parameter order differs from the field order, with the name before the id and the
        ' severity before the email group, so positional callers must follow the signature rather
        ' than the field list.
        m_objServer = objServer
        m_intAlertId = intAlertId
        m_strAlertName = strAlertName
        m_enuAlertStatus = enuAlertStatus
        m_dtmStartDate = dtmStartDate
        m_intAppliesTo = intAppliesTo
        m_strAppliesToName = strAppliesToName
        m_strCategory = strCategory
        m_strDescription = strDescription
        m_bolPopup = bolPopup
        m_bolEmail = bolEmail
        m_enuSeverity = enuSeverity
        m_strEmailGroup = strEmailGroup
        m_bolEventLog = bolEventLog
    End Sub

#End Region

#Region " Private properties "

    ''' <summary>
    ''' Dismiss reads the server only through this property, which returns whatever the constructor
    ''' received; a Nothing server makes Dismiss throw at the security check.
    ''' </summary>
    Private ReadOnly Property Server() As SQLServer
        Get
            Return m_objServer
        End Get
    End Property

#End Region

#Region " ID "

    ''' <summary>
    ''' Dismiss tests this value against 0; a negative id still reaches the UPDATE unchanged.
    ''' </summary>
    Public ReadOnly Property ID() As Integer
        Get
            Return m_intAlertId
        End Get
    End Property

#End Region

#Region " Name "

    Public ReadOnly Property Name() As String
        Get
            Return m_strAlertName
        End Get
    End Property

#End Region

#Region " Status "

    Public ReadOnly Property Status() As Alert.AlertStatusEnum
        Get
            Return m_enuAlertStatus
        End Get
    End Property

#End Region

#Region " StartDate "

    Public ReadOnly Property StartDate() As Date
        Get
            Return m_dtmStartDate
        End Get
    End Property

#End Region

#Region " AppliesTo "

    Public ReadOnly Property AppliesTo() As Integer
        Get
            Return m_intAppliesTo
        End Get
    End Property

#End Region

#Region " AppliesToName "

    Public ReadOnly Property AppliesToName() As String
        Get
            Return m_strAppliesToName
        End Get
    End Property

#End Region

#Region " Category "

    Public ReadOnly Property Category() As String
        Get
            Return m_strCategory
        End Get
    End Property

#End Region

#Region " Description "

    Public ReadOnly Property Description() As String
        Get
            Return m_strDescription
        End Get
    End Property

#End Region

#Region " Popup "

    Public ReadOnly Property Popup() As Boolean
        Get
            Return m_bolPopup
        End Get
    End Property

#End Region

#Region " Email "

    Public ReadOnly Property Email() As Boolean
        Get
            Return m_bolEmail
        End Get
    End Property

#End Region

#Region " EmailGroup "

    ''' <summary>
    ''' Held whatever the value of Email, and never read by this class itself.
    ''' </summary>
    Public ReadOnly Property EmailGroup() As String
        Get
            Return m_strEmailGroup
        End Get
    End Property

#End Region

#Region " EventLog "

    Public ReadOnly Property EventLog() As Boolean
        Get
            Return m_bolEventLog
        End Get
    End Property

#End Region

#Region " Severity "

    ''' <summary>
    ''' Returned exactly as passed in, so an integer that is not a named member of AlertSeverityEnum
    ''' comes back unchanged.
    ''' </summary>
    Public ReadOnly Property Severity() As Alert.AlertSeverityEnum
        Get
            Return m_enuSeverity
        End Get
    End Property

#End Region

#Region " Dismiss "

    ''' <summary>
    ''' Dismisses this single alert in the database and writes an audit entry. Status still
    ''' returns the value that was loaded.
    ''' </summary>
    Public Sub Dismiss()
    
        ' Only an ID of 0 is rejected here.
        If ID = 0 Then
            ' Raised before the security check, so an id of 0 causes no privilege check, no query
            ' and no audit entry.
            Throw New Exception("ID is invalid")
        End If
    
        'security check
        Server.ValidateSecurity(PrivilegesEnum.NotificationController, True)
        ' Sets status 2 and end_date to the server's current time for this row only.
        Server.Query.ExecuteNonQuery("UPDATE sqlmanage..ET_ALERTS SET current_status = 2, end_date = GETDATE() WHERE [id] = " & ID, 60, "", Nothing)
        ' Runs only after ExecuteNonQuery returns, so a failing update throws before any audit
        ' entry is written. An id that matches no row still gets an entry, because the returned
        ' row count is never read.
        Server.Audit("Alerts", _
            "Alert dismissed", _
            "Alert (id " & ID.ToString & ") dismissed", _
            "", _
            "")
    
    End Sub

#End Region

End Class
