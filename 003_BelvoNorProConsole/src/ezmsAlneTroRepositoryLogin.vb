Imports BelvoNor.Engine
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base

Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Sql
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Threading

''' <summary>
''' A login dialog for a SQL Server repository that collects a server name, an authentication mode,
''' credentials and a provider choice. It tries a connection before passing OK on to its base
''' dialog. On load it restores saved choices and starts a worker thread. That thread fills the
''' server list by marshalling each change onto the UI thread with Invoke. Closing the form aborts
''' the worker and remembers the server name. OK saves the credential settings only after the
''' SQLServer constructor returns without throwing.
''' </summary>
Public Class ezmsAlneTroRepositoryLogin
    Inherits BelvoNor.Pro.Console.ezmsPopupDialogOkCancel

    ''' <summary>
    ''' Holds the single enumeration thread. PopulateServers aborts any earlier one before starting
    ''' another, and FormClosing aborts it as well.
    ''' </summary>
    Private m_trdPopulateServers As Thread


    'user input properties
    Public Property [ServerName]() As String
        Get
            Return Trim(Me.cmbServers.Text)
        End Get
        Set(ByVal Value As String)
            Me.cmbServers.Text = Trim(Value)
        End Set
    End Property
    Public Property [SqlAuthentication]() As Boolean
        Get
            ' This is the inverse of the integrated security checkbox, so setting it to True
            ' unchecks that box.
            Return Not Me.chkIntegratedSecurity.Checked
        End Get
        Set(ByVal Value As Boolean)
            Me.chkIntegratedSecurity.Checked = Not Value
        End Set
    End Property

    Public ReadOnly Property ManageThisServer() As Boolean
        Get
            Return Me.chkManageServer.Checked
        End Get
    End Property

    Public Property [UserName]() As String
        Get
            ' Under integrated security both UserName and Password return empty strings, even
            ' though Load may have filled the text boxes from settings.
            If Me.SqlAuthentication = True Then
                Return Trim(Me.txtUserName.Text)
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            Me.txtUserName.Text = Trim(Value)
        End Set
    End Property
    Public Property [Password]() As String
        Get
            If Me.SqlAuthentication = True Then
                Return Me.txtPassword.Text
            Else
                Return ""
            End If

        End Get
        Set(ByVal Value As String)
            Me.txtPassword.Text = Trim(Value)
        End Set
    End Property

    Public Property [UseOleDb]() As Boolean
        Get
            ' Decided by comparing the selected item's text, so any other item, or no selection,
            ' gives False.
            If Me.cmbConnectionMethod.SelectedItem = "Data Provider for OLE DB" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                Me.cmbConnectionMethod.SelectedItem = "Data Provider for OLE DB"
            Else
                Me.cmbConnectionMethod.SelectedItem = "Data Provider for SQL Server"
            End If
        End Set
    End Property
    Public ReadOnly Property ShowAdvancedSettings() As Boolean
        Get
            Return Me.chkAdvancedSettings.Checked
        End Get
    End Property

#Region "AddServer Events"


    ''' <summary>
    ''' Disables the credential fields in integrated mode, matching UserName and Password, which
    ''' ignore them then.
    ''' </summary>
    Private Sub chkIntegratedSecurity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIntegratedSecurity.CheckedChanged
        Me.lblUserName.Enabled = Not Me.chkIntegratedSecurity.Checked
        Me.lblPassword.Enabled = Not Me.chkIntegratedSecurity.Checked
        Me.txtUserName.Enabled = Not Me.chkIntegratedSecurity.Checked
        Me.txtPassword.Enabled = Not Me.chkIntegratedSecurity.Checked
    End Sub

    Private Sub PopulateServers()
        Try
            'Display a loading message to the user
            Me.cmbServers.Items.Clear()
            ' The placeholder is removed only when enumeration returns at least one row, so if no
            ' servers are found it stays in the list.
            Me.cmbServers.Items.Add("Loading SQL Servers List...")

            ' Shows the last used server, or the local machine name on first use, as typed text
            ' while the list loads.
            If My.Settings.AlneTroLastRepositoryName = "" Then
                Me.cmbServers.Text = SystemInformation.ComputerName
            Else
                Me.cmbServers.Text = My.Settings.AlneTroLastRepositoryName
            End If

            If Not m_trdPopulateServers Is Nothing Then
                m_trdPopulateServers.Abort()
                m_trdPopulateServers = Nothing
            End If

            m_trdPopulateServers = New Thread(New ThreadStart(AddressOf Me.PopulateServersAsync))
            m_trdPopulateServers.Start()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so every combo box change goes through Me.Invoke.
    ''' </summary>
    Private Sub PopulateServersAsync()
        Dim strServerNameInstance As String
        Dim dtServers As DataTable
        Dim drServer As DataRow

        Try
            strServerNameInstance = ""
            dtServers = SqlDataSourceEnumerator.Instance.GetDataSources
            If dtServers.Rows.Count > 0 Then
                'We counted the servers, clear the items collection now.
                Me.Invoke(New MethodInvoker(Sub() Me.cmbServers.Items.Clear()))
            End If

            ' An empty filter selects every row, sorted by ServerName.
            For Each drServer In dtServers.Select("", "ServerName ASC")
                strServerNameInstance = ""
                ' A server SRV1 with instance SQLEXPRESS becomes "SRV1\SQLEXPRESS". A null or
                ' blank instance leaves just "SRV1".
                strServerNameInstance = Trim(IgnoreNullString(drServer("ServerName"), "", True))
                If Not Trim(IgnoreNullString(drServer("InstanceName"), "", True)) = "" Then
                    strServerNameInstance &= "\" & Trim(IgnoreNullString(drServer("InstanceName"), "", True))
                End If

                ' Invoke waits for the UI thread to add the item, so the lambda reads the current
                ' name before the next iteration overwrites it.
                Me.Invoke(New MethodInvoker(Sub() Me.cmbServers.Items.Add(strServerNameInstance)))
            Next
        Catch ex As NotImplementedException
            ' Mono has no network browse: it finds nothing, and no message box from this thread
            ' holds up the dialog.
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod.Name)
        Catch ex As Exception
            ' Other failures are logged with the extra True argument, unlike the
            ' NotImplementedException branch.
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub ezmsAlneTroRepositoryLogin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If Not m_trdPopulateServers Is Nothing Then
                m_trdPopulateServers.Abort()
                m_trdPopulateServers = Nothing
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod.Name)
        End Try

        Try
            ' Only a non-empty server name is saved. Save errors are swallowed so closing can't
            ' fail here.
            If Not Me.ServerName = "" Then
                My.Settings.AlneTroLastRepositoryName = Trim(ServerName)
                My.Settings.Save()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ezmsAlneTroRepositoryLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Setting Checked raises CheckedChanged when the value changes, which sets the
            ' credential fields' enabled state.
            Me.chkIntegratedSecurity.Checked = My.Settings.RepositoryIntegratedSecurity
            Me.txtUserName.Text = My.Settings.RepositoryUserName
            Me.txtPassword.Text = My.Settings.RepositoryPassword
            Me.chkManageServer.Checked = My.Settings.RepositoryManageServer
            ' The provider always resets to SQL Server on load, so UseOleDb starts False.
            Me.cmbConnectionMethod.SelectedItem = "Data Provider for SQL Server"
            PopulateServers()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod.Name, True)
            ' If restoring settings or starting enumeration throws, the dialog closes as
            ' cancelled.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End Try


    End Sub

    Protected Overrides Sub BtnOk_Click(sender As System.Object, e As System.EventArgs)
        Try
            Dim srvAlneTroServer As SQLServer
            'Construct a SqlServer object and ask it if we can connect, if so, forget about it, otherwise return an error message.
            srvAlneTroServer = New SQLServer(Nothing, Me.ServerName, Me.SqlAuthentication, Me.UserName, Me.Password, True, True, Me.UseOleDb, True, False, "", EnterpriseModule.AD)
            Try
                ' Raw control values are stored rather than the properties, so the user name and
                ' password are saved even under integrated security. Save errors don't block OK.
                My.Settings.RepositoryIntegratedSecurity = Me.chkIntegratedSecurity.Checked
                My.Settings.RepositoryUserName = Trim(Me.txtUserName.Text)
                My.Settings.RepositoryPassword = Me.txtPassword.Text
                My.Settings.RepositoryManageServer = Me.chkManageServer.Checked
                My.Settings.Save()
            Catch ex As Exception
                'do nothing
            End Try
            ' Runs only after the connection object was built without an exception.
            MyBase.BtnOk_Click(sender, e)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region


End Class
