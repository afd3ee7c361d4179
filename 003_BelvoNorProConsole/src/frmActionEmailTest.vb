''' <summary>
''' Sends a test email through SMTP settings entered by the caller, from each listed SQL server or,
''' when none is listed, from every server the module holds. The constructor stores recipient, SMTP
''' host, credentials and sender address. StartExecution checks recipient and host, then calls
''' ServerTestEmail once per server. That method builds the subject and body, hands them to the
''' server's SendMail and wraps the send in a Start/Finish pair. A failure on one server is reported
''' and the next server is still tried.
''' </summary>
Public Class frmActionEmailTest
    Inherits ezmsActionBase

    Dim m_colServers As Collection '(Of String)
    Dim m_strToAddress As String
    Dim m_strSmtpServer As String
    Dim m_strUserName As String
    Dim m_strPassword As String
    Dim m_strSenderAddress As String

    ''' <summary>
    ''' A Nothing collection is replaced by an empty one, which StartExecution reads as all servers.
    ''' </summary>
    Private ReadOnly Property ServerCollection() As Collection
        Get
            If m_colServers Is Nothing Then
                m_colServers = New Collection
            End If
            Return m_colServers
        End Get
    End Property


    Private ReadOnly Property ToAddress() As String
        Get
            Return m_strToAddress
        End Get
    End Property

    Sub New(ByVal colServers As Collection, _
            ByVal strToAddress As String, _
            ByVal strSmtpServer As String, _
            ByVal strUserName As String, _
            ByVal strPassword As String, _
            ByVal strSenderAddress As String)

        ' This call is required by the Windows Form Designer.
        MyBase.New(Nothing, "SMTP Email Notification Test", False, False, True)
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        Me.Text = " Executing: " & MyBase.ActionTitle

        m_colServers = colServers
        m_strToAddress = strToAddress
        m_strSmtpServer = strSmtpServer
        m_strUserName = strUserName
        m_strPassword = strPassword
        m_strSenderAddress = strSenderAddress
    End Sub
    Private Sub ServerTestEmail(ByVal strServerName As String)
        Start("Sending test email from server " & strServerName)
        Try
            ' Without a company name the subject ends in empty parentheses, e.g. "SQL01; BelvoNor
            ' Pro - SMTP Test ()".
            Dim strCompany As String = ""
            ' VB string comparison treats Nothing as equal to "", so a missing company name leaves
            ' strCompany empty.
            If EnterpriseModule.Servers(strServerName).SQLManage.ServerDetails.CompanyName <> "" Then
                strCompany = "Company: " & EnterpriseModule.Servers(strServerName).SQLManage.ServerDetails.CompanyName
            End If
            ' For server "SQL01" and company "Example Ltd" the subject ends in "- SMTP Test
            ' (Company: Example Ltd)".
            Dim strSubject As String = strServerName & "; BelvoNor Pro - SMTP Test (" & strCompany & ")"
            Dim strMessage As String = "BelvoNor Pro - notification services," & vbCrLf & _
                                    "(SMTP TEST MESSAGE)" & vbCrLf & vbCrLf & _
                                    "Congragulations," & vbCrLf & _
                                    "An e-mail notification message was successfully sent from your SQL Server (" & strServerName & ") using the BelvoNor Pro SMTP Server settings you provided." & vbCrLf & vbCrLf & vbCrLf & _
                                    "*** This is an automatic delivery sent from the BelvoNor Pro system according to your notification settings" & vbCrLf
            ' Only the display name comes from the server's stored SmtpSettings; sender address,
            ' host, user name and password are the values given to the constructor.
            EnterpriseModule.Servers(strServerName).Extended.SendMail(EnterpriseModule.Servers(strServerName).SmtpSettings.FromName, _
                                                                                m_strSenderAddress, ToAddress, strSubject, strMessage, 3, m_strSmtpServer, m_strUserName, m_strPassword, True)
            Finish(True, "")
        Catch ex As Exception
            Finish(False, ex.Message)
        End Try
    End Sub
    Protected Overrides Sub StartExecution()
        Try
            StartAll()
            ' These checks throw into the Catch below, so an empty recipient or host ends the run
            ' before any server is tried; a Nothing string also compares equal to "".
            If ToAddress = "" Then
                Throw New Exception("Recipient address is invalid")
            End If
            If m_strSmtpServer = "" Then
                Throw New Exception("SMTP Server is invalid")
            End If
            If ServerCollection.Count = 0 Then
                ' This covers every server in the module's Servers dictionary, not only those
                ' selected elsewhere in the console.
                For Each SqlServerOne As Engine.Pro.SQLServer In EnterpriseModule.Servers.Servers.Values
                    ServerTestEmail(SqlServerOne.Name)
                Next
            Else
                For Each strServerNme As String In ServerCollection
                    ServerTestEmail(strServerNme)
                Next
            End If
        Catch ex As Exception
            ' Errors raised inside ServerTestEmail are handled there, so this reports only the
            ' validation failures or a failure enumerating servers.
            Finish(False, ex.Message)
        Finally
            FinishAll()
        End Try
    End Sub
End Class
