''' <summary>
''' Shows one active alert of a named server in a dialog. The alert is loaded once during
''' construction by looking up the server in EnterpriseModule.Servers and the alert by id. If
''' loading fails, the form closes itself as soon as it is shown. Dismiss asks the engine to dismiss
''' the same alert and records that in Dismissed. Active stays true from construction until the form
''' has closed, so callers can poll both.
''' </summary>
Public Class frmAlert

    'Fields
    Private m_strServerName As String
    Private m_intAlertId As Integer
    Private m_bolActive As Boolean = False
    ''' <summary>
    ''' Set by LoadAlertData on error and read in the Shown handler, which closes the form.
    ''' </summary>
    Private m_bolLoadFailed As Boolean = False

    Private m_bolDismissed As Boolean = False

    Public Enum AlertSeverityEnum
        INFORMATION = 0
        WARNING = 1
        [ERROR] = 2
    End Enum

    'Constructors
    Public Sub New(ByVal strServerName As String, ByVal intAlertId As Integer, _
                   Optional ByVal bolAllowDismiss As Boolean = True, _
                   Optional ByVal bolAllowFix As Boolean = False)
        MyBase.New()

        ' Set before loading, so Active is already true even if loading fails; only the Closed
        ' handler clears it.
        m_bolActive = True

        InitializeComponent()

        'TurnOff cross threading checks
        Control.CheckForIllegalCrossThreadCalls = False

        m_strServerName = strServerName
        m_intAlertId = intAlertId

        Me.StartPosition = FormStartPosition.CenterParent
        Me.Opacity = 1

        If bolAllowDismiss = False Then
            Me.btnDismiss.Visible = False
        Else
            Me.btnDismiss.Visible = True
        End If

        If bolAllowFix = False Then
            Me.btnFix.Visible = False
        Else
            Me.btnFix.Visible = True
        End If

        LoadAlertData()

    End Sub

#Region "Properties"

    Private ReadOnly Property ServerName() As String
        Get
            ' Trimmed and upper-cased on each read, so " srv01 " and "SRV01" give the same key
            ' "SRV01" for Servers.
            Return Trim(m_strServerName).ToUpper
        End Get
    End Property

    Private ReadOnly Property AlertId() As Integer
        Get
            Return m_intAlertId
        End Get
    End Property

    Public ReadOnly Property Active() As Boolean
        Get
            Return m_bolActive
        End Get
    End Property

#End Region

#Region "EventHandlers"

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnDismiss_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDismiss.Click
        Try
            ' The alert list is fetched again at click time. If the lookup or the dismissal
            ' throws, a message is shown, the form stays open and Dismissed stays false.
            EnterpriseModule.Servers(ServerName).ActiveAlerts(True, "", -1, -1).Item(AlertId).Dismiss()
            m_bolDismissed = True
            Me.Close()

        Catch objException As Exception
            MsgBox("Error while attempting to dismiss (" & objException.Message & ")")
        End Try
    End Sub

    Public ReadOnly Property Dismissed() As Boolean
        Get
            Return Me.m_bolDismissed
        End Get
    End Property

#End Region

#Region "Private Methods"

    Private Sub LoadAlertData()
        Try
            Dim objAlert As BelvoNor.Engine.Pro.ActiveAlert
            ' Uses the same server key, arguments and id as the dismiss handler, so both act on
            ' the same item.
            objAlert = EnterpriseModule.Servers(Me.ServerName).ActiveAlerts(True, "", -1, -1).Item(Me.AlertId)
            ' Caption is a space, the AppliesTo enum name and the severity word, e.g. " X WARNING
            ' ALERT"; any other severity leaves the caption unchanged.
            Select Case objAlert.Severity
                Case BelvoNor.Engine.Pro.Alert.AlertSeverityEnum.INFORMATION
                    Me.Text = " " & BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.GetName(GetType(BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum), objAlert.AppliesTo) & " INFORMATION ALERT"
                Case BelvoNor.Engine.Pro.Alert.AlertSeverityEnum.WARNING
                    Me.Text = " " & BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.GetName(GetType(BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum), objAlert.AppliesTo) & " WARNING ALERT"
                Case BelvoNor.Engine.Pro.Alert.AlertSeverityEnum.ERROR
                    Me.Text = " " & BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.GetName(GetType(BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum), objAlert.AppliesTo) & " ERROR ALERT"
            End Select

            lblAlertStarted.Text = objAlert.StartDate.ToString
            lblCategory.Text = objAlert.Category.ToString
            lblObjectNameTitle.Text = BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.GetName(GetType(BelvoNor.Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum), objAlert.AppliesTo) & ":"
            lblObjectName.Text = objAlert.AppliesToName.ToUpper
            txtDescription.Text = objAlert.Description.ToString

        Catch objException As Exception
            MsgBox("Error reading alert information (" & objException.Message & ")")
            ' Labels filled before the failing step keep their values; only the flag marks the
            ' load as failed.
            m_bolLoadFailed = True
        End Try

    End Sub

    Private Sub frmAlert_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If m_bolLoadFailed Then
            ' Closing is put off until the form is first shown, because loading runs inside the
            ' constructor.
            Me.Close()
        End If
    End Sub

    Private Sub frmAlert_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        m_bolActive = False
    End Sub

#End Region

End Class
