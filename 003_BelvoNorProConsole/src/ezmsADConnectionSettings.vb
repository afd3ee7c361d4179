' Dialog that chooses between the current user's directory access and a custom root path, user
' name and password, and lets the user look up a user's group memberships. The constructor loads
' saved settings while a loading flag mutes the radio handler, then clears the flag and calls the
' handler once to sync the controls. A background thread fills the user combo, and the OK override
' blocks closing until custom mode has a root path.
Imports BelvoNor.Engine.Base

Public Class ezmsADConnectionSettings
    Inherits ezmsPopupDialogOkCancel

    Private Delegate Sub PopulateUsersListDelegate(ByVal dicADUsers As SortedDictionary(Of String, ADirectoryUser))
    ''' <summary>
    ''' Stays true until LoadSettings finishes, so the CheckedChanged events it raises by setting
    ''' the radio buttons do nothing.
    ''' </summary>
    Private m_bolLoading As Boolean = True

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        LoadSettings()
        m_bolLoading = False

        ' Runs the handler that returned early during loading, so the enabled state of the custom
        ' fields matches the loaded choice.
        rad_CheckedChanged(Me, Nothing)

        PopulateUsers()
    End Sub

    ''' <summary>
    ''' When true, the three custom-value properties return empty strings, because choosing this
    ''' mode clears their text boxes.
    ''' </summary>
    Public ReadOnly Property ADUseCurrentUser() As Boolean
        Get
            Return radUserSettings.Checked
        End Get
    End Property

    Public ReadOnly Property ADRootPath() As String
        Get
            ' Trimmed, so a root path of only spaces counts as empty in the OK check.
            Return Trim$(txtRootPath.Text)
        End Get
    End Property

    Public ReadOnly Property ADUserName() As String
        Get
            Return Trim$(txtUserName.Text)
        End Get
    End Property

    Public ReadOnly Property ADPassword() As String
        Get
            Return Trim$(txtPassword.Text)
        End Get
    End Property


#Region " Private Methods "

    Private Sub LoadSettings()
        Try
            ' Any non-empty saved value selects custom mode and restores all three fields. When
            ' all three are empty, it selects current-user mode and leaves the text boxes as they
            ' are.
            If My.Settings.ADRootPath <> "" Or My.Settings.ADUserName <> "" Or My.Settings.ADPassword <> "" Then
                radCustomSettings.Checked = True
                txtRootPath.Text = My.Settings.ADRootPath
                txtUserName.Text = My.Settings.ADUserName
                txtPassword.Text = My.Settings.ADPassword
            Else
                radUserSettings.Checked = True
                Return
            End If


        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub rad_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radCustomSettings.CheckedChanged, radUserSettings.CheckedChanged
        Try
            If m_bolLoading Then Return

            ' Switching to current-user mode discards typed values rather than keeping them for
            ' later.
            If radUserSettings.Checked Then
                txtRootPath.Text = ""
                txtUserName.Text = ""
                txtPassword.Text = ""
            End If

            lblRootPathTitle.Enabled = radCustomSettings.Checked
            txtRootPath.Enabled = radCustomSettings.Checked
            lblRootPathDesc.Enabled = radCustomSettings.Checked

            lblUserNameTitle.Enabled = radCustomSettings.Checked
            txtUserName.Enabled = radCustomSettings.Checked

            lblPasswordTitle.Enabled = radCustomSettings.Checked
            txtPassword.Enabled = radCustomSettings.Checked

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Custom mode needs a root path, but user name and password may be empty. The thrown exception
    ''' goes to the message box, the base OK handler is skipped, and the dialog stays open.
    ''' </summary>
    Protected Overrides Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If ADUseCurrentUser = False AndAlso ADRootPath = "" Then
                Throw New Exception("Please supply a valid root path")
            End If

            MyBase.BtnOk_Click(sender, e)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub PopulateUsers()
        Try
            ' The directory query runs on its own thread so the constructor returns without
            ' waiting for it.
            ' The window handle is created here, on the UI thread, so the worker can marshal
            ' the list update back with Invoke.
            Dim hndForm As IntPtr = Me.Handle
            Dim thr As New Threading.Thread(AddressOf PopulateUsersAsync)
            thr.Start()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. A Nothing result or any exception leaves the combo unchanged.
    ''' </summary>
    Private Sub PopulateUsersAsync()
        Try
            Dim dicADUsers As SortedDictionary(Of String, ADirectoryUser) = AD.GetAllADUsers()
            If dicADUsers IsNot Nothing Then
                If Me.InvokeRequired Then
                    Me.Invoke(New PopulateUsersListDelegate(AddressOf PopuplateUsersList), New Object() {dicADUsers})
                Else
                    PopuplateUsersList(dicADUsers)
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears first, then adds each UserName in the dictionary's sorted key order.
    ''' </summary>
    Private Sub PopuplateUsersList(ByVal dicADUsers As SortedDictionary(Of String, ADirectoryUser))
        Try
            cmbSelectUser.Items.Clear()

            For Each ADUser As ADirectoryUser In dicADUsers.Values
                cmbSelectUser.Items.Add(ADUser.UserName)
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds a user object from the trimmed combo text and the domain name, then lists its group
    ''' names. When there are none, it shows a gray placeholder item instead of an empty list.
    ''' </summary>
    Private Sub btnShowGroups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowGroups.Click
        Try
            lstUserGroups.Items.Clear()

            If Trim$(cmbSelectUser.Text) = "" Then
                Throw New Exception("Please select/enter a valid user name")
            End If

            Dim ADUser As New ADirectoryUser(AD, Trim$(cmbSelectUser.Text), AD.DomainName)

            For Each strGroup As String In ADUser.GroupsMembership.Values
                lstUserGroups.Items.Add(strGroup)
            Next

            If lstUserGroups.Items.Count = 0 Then
                lstUserGroups.ForeColor = Color.Gray
                lstUserGroups.Items.Add("--USER IS NOT A MEMBER IN ANY GROUP--")
            Else
                lstUserGroups.ForeColor = Color.Black
            End If

        Catch ex As Exception
            MsgBox("Unable to read user group memebership, make sure the user exists" & vbNewLine & "(" & ex.Message & ")", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub cmbSelectUser_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSelectUser.TextChanged
        Try
            ' Clears old results as soon as the name changes, so the list never shows groups for a
            ' different user.
            If lstUserGroups.Items.Count > 0 Then lstUserGroups.Items.Clear()
        Catch ex As Exception
        End Try
    End Sub

#End Region
End Class
