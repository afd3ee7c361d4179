' Collects the settings for registering one or more database servers: a checklist of servers, an
' optional typed server name and port, the authentication mode with credentials, the connection
' provider and a target server group. On load, it picks the SQL Server provider when that entry is
' offered, starts a server refresh and matches the credential fields to the checkbox. The refresh
' is queued to a worker thread, which hands the whole enumeration back to the dialog's thread
' through Invoke, so the list is only changed there. The caller reads the public properties after
' OK closes the dialog with DialogResult.OK.
Imports System.Threading
Imports BelvoNor.Enterprise.Server.ServerConnection

Public Class ezmsRegServerDialog
    Inherits ezmsPopupDialogOkCancel

#Region " Variables "
    ''' <summary>
    ''' Holds the thread created by the last refresh request; a new refresh and FormClosing both
    ''' abort it and drop the reference before going on.
    ''' </summary>
    Private m_trdServerList As Thread
#End Region

#Region " Properties "
    ''' <summary>
    ''' True means SQL Server login, the inverse of the integrated-security checkbox. Setting it to
    ''' a new value fires CheckedChanged, which enables or disables the credential fields and
    ''' empties them.
    ''' </summary>
    Public Property SqlAuthentication() As Boolean
        Get
            Return Not chkIntegratedSecurity.Checked
        End Get
        Set(ByVal value As Boolean)
            chkIntegratedSecurity.Checked = Not value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return txtUserName.Text
        End Get
        Set(ByVal value As String)
            txtUserName.Text = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return txtPassword.Text
        End Get
        Set(ByVal value As String)
            txtPassword.Text = value
        End Set
    End Property

    Public ReadOnly Property ServerList() As Collection
        Get
            ' Builds a new collection on each read. It holds every checked entry, then the typed
            ' server name with the port appended after a comma unless the port is blank or
            ' Default. The typed name is added only when that exact string is not already checked.
            ' Example: name SQL01 and port 1433 give SQL01,1433, while port Default gives SQL01.
            ' Any exception gives an empty collection.
            Try
                Dim x As New Collection
                Dim sSSName As String
                For Each sSSName In lstServers.CheckedItems
                    x.Add(sSSName)
                Next

                If txtServerName.Text <> "" Then
                    Dim sSERVER As String = Trim(txtServerName.Text)

                    If (Trim(txtPort.Text) <> "") And (Trim(txtPort.Text).ToUpper <> "DEFAULT") Then
                        sSERVER &= "," & Trim(txtPort.Text)
                    End If

                    If Not lstServers.CheckedItems.Contains(sSERVER) Then
                        x.Add(sSERVER)
                    End If
                End If

                Return x
            Catch ex As Exception
                Return New Collection
            End Try
        End Get
    End Property

    Public ReadOnly Property UseOleDb() As Boolean
        Get
            ' True only when the OLE DB entry exists in the provider list and is the selected
            ' item; an empty list or any other selection gives False.
            If cmbConnectionMethod.Items.Count > 0 Then
                If cmbConnectionMethod.Items.Contains("Data Provider for OLE DB") Then
                    If cmbConnectionMethod.SelectedItem = "Data Provider for OLE DB" Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property ServersGroupName() As String
        Get
            ' The placeholder entry added by PopulateServersGroupList maps to an empty group name;
            ' any other text, including text typed into the combo, is returned unchanged.
            If cmbAddToGroup.Text = "- Default Servers Group -" Then
                Return ""
            Else
                Return cmbAddToGroup.Text
            End If
        End Get
    End Property
#End Region

#Region " Controls event handling "
    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Try
            Dim i As Integer
            For i = 0 To lstServers.Items.Count - 1
                lstServers.SetItemChecked(i, True)
            Next

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub btnClearSelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearSelection.Click
        Try
            Dim i As Integer
            For i = 0 To lstServers.Items.Count - 1
                lstServers.SetItemChecked(i, False)
            Next
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub btnRefreshServerList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefreshServerList.Click
        Try

            ' Only one refresh thread is kept: a running one is aborted before its replacement is
            ' created.
            If m_trdServerList IsNot Nothing Then
                m_trdServerList.Abort()
                m_trdServerList = Nothing
            End If

            m_trdServerList = New Thread(AddressOf RefreshServerList)
            ' Started from the dialog's queue: under Mono, Load can run before InvokeRequired knows the dialog's thread.
            Me.BeginInvoke(New MethodInvoker(AddressOf m_trdServerList.Start))
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub ezmsRegServerDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            'default selection
            If cmbConnectionMethod.Items.Count > 0 Then
                If cmbConnectionMethod.Items.Contains("Data Provider for SQL Server") Then
                    cmbConnectionMethod.SelectedItem = "Data Provider for SQL Server"
                End If
            End If

            ' Calls the handlers directly with no sender. This starts the first server scan and
            ' applies the checkbox state to the credential fields, which also empties them, so
            ' UserName or Password values assigned before Load are cleared here.
            btnRefreshServerList_Click(Nothing, Nothing)
            chkIntegratedSecurity_CheckedChanged(Nothing, Nothing)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Entered on the refresh thread and again on the dialog's thread; only the second call does
    ''' the work. It disables the add button and list, shows a placeholder row, then replaces it
    ''' with names from SqlDataSourceEnumerator sorted by server name.
    ''' </summary>
    Private Sub RefreshServerList()
        ' The list belongs to the dialog's thread: the refresh thread hands the refresh to it.
        If Me.InvokeRequired Then
            Try
                Me.Invoke(New MethodInvoker(AddressOf RefreshServerList))
            Catch ex As Exception
                ' The dialog closed before the refresh reached it.
            End Try
            Return
        End If
        Try
            Try
                btnAddServer.Enabled = False
                lstServers.Items.Clear()
                lblServersFound.Text = ""
                lstServers.Enabled = False
                lstServers.Items.Add("Refreshing servers list...")

                Try
                    Dim sSSName As String = ""
                    Dim mSource As Data.Sql.SqlDataSourceEnumerator = Data.Sql.SqlDataSourceEnumerator.Instance
                    Dim dt As DataTable = mSource.GetDataSources
                    Dim r As DataRow

                    lstServers.Items.Clear()
                    ' Each row becomes ServerName, or ServerName\InstanceName when an instance is
                    ' given, so SQL01 with instance DEV is listed as SQL01\DEV; names already in
                    ' the list are not added twice.
                    For Each r In dt.Select("", "ServerName ASC")
                        If IgnoreNullString(r("ServerName"), "", True) <> "" Then
                            If IgnoreNullString(r("InstanceName"), "", True) = "" Then
                                sSSName = Trim(IgnoreNullString(r("ServerName"), "", True))
                            Else
                                sSSName = Trim(IgnoreNullString(r("ServerName"), "", True) & "\" & _
                                IgnoreNullString(r("InstanceName"), "", True))
                            End If
                        End If
                        If (sSSName <> "") AndAlso (Not lstServers.Items.Contains(sSSName)) Then

                            ' Names for which Servers.Item returns an object are left out of the
                            ' list; when Servers is Nothing, every discovered name is listed.
                            If Not Servers Is Nothing Then
                                If Servers.Item(sSSName) Is Nothing Then
                                    lstServers.Items.Add(sSSName)
                                End If
                            Else
                                lstServers.Items.Add(sSSName)
                            End If

                        End If
                    Next
                Catch ex As Exception
                    ' A failed enumeration leaves the list empty instead of showing the
                    ' placeholder row; the Finally below re-enables the list and shows the
                    ' resulting count.
                    lstServers.Items.Clear()
                Finally
                    lstServers.Enabled = True
                    lblServersFound.Text = "(displaying " & lstServers.Items.Count.ToString & " available servers)"
                End Try

            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Try
        Finally
            ' The outer Finally re-enables the add button on every path, including when the inner
            ' code throws.
            btnAddServer.Enabled = True
        End Try
    End Sub

    Private Sub ezmsRegServerDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Ends any refresh thread that is still held when the dialog closes.
            If m_trdServerList IsNot Nothing Then
                m_trdServerList.Abort()
                m_trdServerList = Nothing
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnAddServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddServer.Click
        Try
            ' Uses the same server,port format as ServerList. The entry is added checked and then
            ' selected, and that selection can run lstServers_SelectedIndexChanged, which writes
            ' the name and port back into the text boxes.
            If txtServerName.Text <> "" Then
                Dim sSERVER As String = Trim(txtServerName.Text)

                If (Trim(txtPort.Text) <> "") And (Trim(txtPort.Text).ToUpper <> "DEFAULT") Then
                    sSERVER &= "," & Trim(txtPort.Text)
                End If

                If Not lstServers.Items.Contains(sSERVER) Then
                    lstServers.Items.Add(sSERVER, True)
                End If

                lstServers.SelectedItem = sSERVER
            End If
            ' This label counts every entry in the list, including ones added by hand.
            lblServersFound.Text = "(displaying " & lstServers.Items.Count.ToString & " servers)"
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub txtServerName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtServerName.KeyDown
        Try
            ' Enter in the server name box acts like the add button.
            If e.KeyCode = Keys.Enter Then
                btnAddServer_Click(Nothing, Nothing)
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub chkIntegratedSecurity_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIntegratedSecurity.CheckedChanged
        txtUserName.Enabled = Not chkIntegratedSecurity.Checked
        lblUserName.Enabled = Not chkIntegratedSecurity.Checked

        txtPassword.Enabled = Not chkIntegratedSecurity.Checked
        lblPassword.Enabled = Not chkIntegratedSecurity.Checked

        ' Every toggle clears both credential fields, whichever way it goes.
        txtUserName.Text = ""
        txtPassword.Text = ""
    End Sub
#End Region

    ''' <summary>
    ''' Group names are loaded here, after InitializeComponent has created the combo box, so
    ''' ServersGroupName has a selection before Load runs.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateServersGroupList()
    End Sub

    Private Sub lstServers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstServers.SelectedIndexChanged
        Try
            ' Splits an entry at its first comma into name and port, so SQL01,1433 fills SQL01 and
            ' 1433. An entry with no comma clears the port, which txtPort_TextChanged then turns
            ' into Default.
            If lstServers.SelectedItem IsNot Nothing Then
                If lstServers.SelectedItem.ToString.Contains(",") Then
                    txtServerName.Text = Trim(lstServers.SelectedItem.ToString.Substring(0, lstServers.SelectedItem.ToString.IndexOf(",")))
                    txtPort.Text = Trim(lstServers.SelectedItem.ToString.Substring(lstServers.SelectedItem.ToString.IndexOf(",") + 1))
                Else
                    txtServerName.Text = lstServers.SelectedItem.ToString
                    txtPort.Text = ""
                End If
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Protected Overrides Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The thrown message goes to ActivityLogger in the Catch, and the dialog stays open
            ' because setting DialogResult and calling Close are skipped.
            If (ServerList.Count = 0) And (txtServerName.Text = "") Then
                Throw New Exception("Please select a server from the list or specify a server name")
            End If

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub txtPort_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPort.Click, txtPort.Enter
        ' Selecting all the text on click or focus lets typing replace the Default placeholder at
        ' once.
        txtPort.SelectAll()
    End Sub

    Private Sub txtPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPort.TextChanged
        ' Keeps Default as a gray placeholder. Clearing the box sets the text to Default, which
        ' raises TextChanged again and lands in the DEFAULT case, while any other text is shown in
        ' black. Because the match ignores case, default typed by hand is also treated as the
        ' placeholder, and ServerList and btnAddServer_Click then append no port.
        Select Case txtPort.Text.ToUpper
            Case ""
                txtPort.Text = "Default"
                If txtPort.ForeColor <> Color.LightGray Then
                    txtPort.ForeColor = Color.LightGray
                End If

            Case "DEFAULT"
                If txtPort.ForeColor <> Color.LightGray Then
                    txtPort.ForeColor = Color.LightGray
                End If

            Case Else
                If txtPort.ForeColor <> Color.Black Then
                    txtPort.ForeColor = Color.Black
                End If
        End Select

    End Sub

    Private Sub PopulateServersGroupList()
        Try
            Dim sNAME As String

            cmbAddToGroup.Items.Clear()

            ' The placeholder always comes first and is selected by default; ServersGroupName
            ' turns it back into an empty string.
            cmbAddToGroup.Items.Add("- Default Servers Group -")
            For Each sNAME In Servers.ServerGroupNames
                cmbAddToGroup.Items.Add(sNAME)
            Next

            cmbAddToGroup.SelectedItem = "- Default Servers Group -"
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub cmbAddToGroup_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAddToGroup.GotFocus
        Try
            ' Selects the whole group text when the combo gets focus; any error while doing so is
            ' ignored.
            cmbAddToGroup.SelectionStart = 0
            cmbAddToGroup.SelectionLength = cmbAddToGroup.Text.Length
        Catch ex As Exception
        End Try
    End Sub
End Class
