' Provides a popup dialog for editing application security: switching security on or off, mapping
' each security profile to an Active Directory group, and giving each profile privileges either on
' all servers or on the checked servers. Load fills the server list and then calls LoadValues,
' which rebuilds the profile grid from the shared SecurityProfiles.Profiles dictionary. Selecting
' a profile row calls LoadPrivilegeSelection to show that profile's privileges and server checks.
' Edits to privileges, groups or server checks write straight back into that dictionary. While
' code is setting controls, m_bolLoading is True so the write-back handlers ignore the events this
' causes. OK saves the security flag and verifies profiles only for a member of the Administrator
' group, and Cancel calls SecurityProfilesClearCache.
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base

Public Class ezmsSecuritySettings
    Inherits BelvoNor.Pro.Console.ezmsPopupDialogOkCancel

#Region "Members"
    ''' <summary>
    ''' Raised only from the privilege grid's value-changed handler, in its Finally, so listeners
    ''' are told even when writing the change failed.
    ''' </summary>
    Public Event RefreshAllValues()

    ''' <summary>
    ''' Starts True so that events raised while the form is built and loaded are ignored until the
    ''' Load handler's Finally clears it. The profile, tab, privilege and enable-security handlers,
    ''' UpdateSelectedServersPrivileges, and part of chkAllServers_CheckedChanged all check it. The
    ''' SelectedGridItemChanged handler does not.
    ''' </summary>
    Private m_bolLoading As Boolean = True
    ''' <summary>
    ''' Lets the first LoadValues read the enabled state from the repository details. Later reloads
    ''' keep whatever state the checkbox holds, so a user's toggle survives the rebuild that
    ''' chkEnableSecurity_CheckedChanged triggers.
    ''' </summary>
    Private m_bolFirstRun As Boolean = True
    ''' <summary>
    ''' Set True only when the Administrator profile has a group and the current user belongs to it.
    ''' When the group is empty or "- NONE -", LoadValues leaves this value unchanged, so it stays
    ''' False unless an earlier load set it. It gates which controls are enabled and whether OK
    ''' saves anything.
    ''' </summary>
    Private m_bolAllowSecurityModifications As Boolean = False
    ''' <summary>
    ''' Backing store for the profile grid's rows, created on first use by CustomProperties.
    ''' </summary>
    Private m_objCustomClass As CustomClass
#End Region

#Region "Initialize"
    ''' <summary>
    ''' CheckForIllegalCrossThreadCalls is a Shared property, so setting it here turns the check off
    ''' for every control in the process, not only for this dialog.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Control.CheckForIllegalCrossThreadCalls = False
    End Sub

    ''' <summary>
    ''' The server list must be filled before LoadValues, because LoadPrivilegeSelection matches
    ''' list items against each profile's PrivilegeServers keys. The Finally clears the loading flag
    ''' even if loading failed, which arms the write-back handlers.
    ''' </summary>
    Private Sub usrSecuritySettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.PopulateServerList()
            Me.LoadValues()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Finally
            m_bolLoading = False
        End Try
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Created lazily, so any member can use it without depending on construction order.
    ''' </summary>
    Private ReadOnly Property CustomProperties() As CustomClass
        Get
            If m_objCustomClass Is Nothing Then
                m_objCustomClass = New CustomClass()
            End If

            Return m_objCustomClass
        End Get
    End Property
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Rebuilds the whole form from the shared profile data. It clears the grids and server checks,
    ''' checks that the Administrator profile exists, reconciles the enable-security checkbox with
    ''' that profile's group, sets which controls are enabled, adds one grid row per profile, and
    ''' then shows privileges for the row the grid has selected. Any failure is logged and disables
    ''' the editing controls.
    ''' </summary>
    Private Sub LoadValues()
        m_bolLoading = True

        Try
            Me.SuspendLayout()

            ' Detaches both grids first, so the row collection is emptied while no grid is showing
            ' it.
            Me.prpPrivileges.SelectedObject = Nothing
            Me.prpSecurityProfiles.SelectedObject = Nothing

            Me.CustomProperties.Clear()

            ' Runs with m_bolLoading True, so the ItemChecked events raised here return early in
            ' UpdateSelectedServersPrivileges and do not rewrite any profile.
            For Each objListViewItem As ListViewItem In Me.lstSelectedServers.CheckedItems
                objListViewItem.Checked = False
            Next

            ' Everything below depends on the Administrator profile. Throwing here sends control
            ' to the Catch, which disables the editing controls.
            If Not EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles.ContainsKey(SecurityProfile.DefaultRoleEnum.Administrator.ToString) Then
                Throw New Exception("Unable to find the 'Administrator' role, operation is aborted")
            End If

            '***** GET THE CURRENT SECURITY SETTINGS FROM THE REPOSITORY DATABASE *****
            If m_bolFirstRun Then
                Me.chkEnableSecurity.Checked = EnterpriseModule.Servers.SqlManageServer.SQLManage.RepositoryDetails.AppSecurity
            End If

            '***** GET THE CURRENT GETTINGS FOR THE ADMINISTRATOR GROUP, MAKE SURE THE USER IS A MEMBER OF THE GROUP *****
            Dim objSecurityProfile As SecurityProfile = EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles(SecurityProfile.DefaultRoleEnum.Administrator.ToString)

            ' Security cannot stay enabled without an Administrator group. If it is on, it is
            ' turned off in the repository details as well as in the checkbox, and the user is
            ' told why.
            If objSecurityProfile.ADGroupName = "" OrElse objSecurityProfile.ADGroupName = "- NONE -" Then
                If Me.chkEnableSecurity.Checked Then
                    EnterpriseModule.Servers.SqlManageServer.SQLManage.RepositoryDetails.AppSecurity = False
                    Me.chkEnableSecurity.Checked = False
                    MsgBox("The 'Administrator' role is not assigned to any group, please re-enable the security settings and assign a group to the 'Administrator' role" & vbCrLf & "(You cannot enable security settings without assigning the administrator role to an Active Directory group)", MsgBoxStyle.Exclamation)
                End If
            Else
                If EnterpriseModule.AD.CurrentUser.GroupsMembership.ContainsKey(objSecurityProfile.ADGroupName) Then
                    m_bolAllowSecurityModifications = True
                Else
                    m_bolAllowSecurityModifications = False
                End If
            End If

            ' Example: a user outside the Administrator group with security on sees the checkbox
            ' disabled and all groups disabled. The same user with security off can tick the
            ' checkbox, but the groups stay disabled because the second operand of each And is
            ' False.
            Me.chkEnableSecurity.Enabled = m_bolAllowSecurityModifications Or Not Me.chkEnableSecurity.Checked
            Me.grpSecurityProfiles.Enabled = (Me.chkEnableSecurity.Checked And m_bolAllowSecurityModifications)
            Me.grpPrivileges.Enabled = (Me.chkEnableSecurity.Checked And m_bolAllowSecurityModifications)
            Me.grpServerList.Enabled = (Me.chkEnableSecurity.Checked And m_bolAllowSecurityModifications)

            ' The grid is bound before the rows are added, and Refresh after each Add makes each
            ' new row visible.
            Me.prpSecurityProfiles.SelectedObject = Me.CustomProperties

            Dim objSecurityProfileName As CustomProperty

            For Each objSecurityProfile In EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles.Values
                ' Each row's label is the profile name and its value is the profile's AD group
                ' name. Edits to a row's value reach the profile through the grid handlers below.
                objSecurityProfileName = New CustomProperty(objSecurityProfile.Name.ToString(), objSecurityProfile.ADGroupName.ToString(), False, True)
                Me.CustomProperties.Add(objSecurityProfileName)

                Me.prpSecurityProfiles.Refresh()
            Next

            ' Uses the label of whatever row the grid selected after the refreshes as the profile
            ' name.
            LoadPrivilegeSelection(Me.prpSecurityProfiles.SelectedGridItem.Label.ToString())
        Catch ex As Exception
            ' The server list group is not disabled here, unlike the other three controls.
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
            Me.chkEnableSecurity.Enabled = False
            Me.grpSecurityProfiles.Enabled = False
            Me.grpPrivileges.Enabled = False
        Finally
            Me.ResumeLayout()
            ' The first-run flag is cleared even after a failure, so the repository value is never
            ' reread during this dialog's life.
            m_bolFirstRun = False
            m_bolLoading = False
        End Try
    End Sub

    ''' <summary>
    ''' Builds one list item per known server. Name, Text and SubItems(1) all hold the server name,
    ''' and other methods use SubItems(1) as the key into a profile's PrivilegeServers. A width of
    ''' -1 sizes the first column to its longest item. Any failure is swallowed and leaves the list
    ''' as far as it got.
    ''' </summary>
    Private Sub PopulateServerList()
        Try
            Me.lstSelectedServers.Items.Clear()

            Dim objNewListViewItem As ListViewItem = Nothing

            For Each objServer As SQLServer In EnterpriseModule.Servers.Servers.Values
                objNewListViewItem = New ListViewItem()
                objNewListViewItem.Name = objServer.Name
                objNewListViewItem.Text = objServer.Name
                objNewListViewItem.SubItems.Add(objServer.Name)
                Me.lstSelectedServers.Items.Add(objNewListViewItem)
            Next

            Me.lstSelectedServers.Columns(0).Width = -1
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes an edited privilege set back to the selected profile. A missing profile is first
    ''' created from the row's label and value. In All Servers mode the single "--ALL SERVERS--"
    ''' entry is created, after clearing any per-server entries, or else its Privileges is replaced.
    ''' Otherwise all entries are cleared and one entry is added per checked server. Each entry is
    ''' given the same grid object.
    ''' </summary>
    Private Sub prpPrivileges_PropertyValueChanged(ByVal s As Object, _
                              ByVal e As PropertyValueChangedEventArgs) Handles prpPrivileges.PropertyValueChanged
        ' Skips edits caused by LoadPrivilegeSelection assigning a new SelectedObject.
        If m_bolLoading Then Exit Sub

        Try

            If Not EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles.ContainsKey(Me.prpSecurityProfiles.SelectedGridItem.Label.ToString()) Then
                'we are now going to add a new security profile
                EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles.Add(Me.prpSecurityProfiles.SelectedGridItem.Label.ToString(), _
                                                                                                 New SecurityProfile(EnterpriseModule.Servers.SqlManageServer, Me.prpSecurityProfiles.SelectedGridItem.Label.ToString(), _
                                                                                                 Me.prpSecurityProfiles.SelectedGridItem.Value.ToString()))
            End If

            Dim objSecurityProfile As SecurityProfile = EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles.Item(Me.prpSecurityProfiles.SelectedGridItem.Label.ToString())

            If Me.chkAllServers.Checked Then
                'just need to change the All Servers Privileges
                If Not objSecurityProfile.PrivilegeServers.ContainsKey("--ALL SERVERS--") Then
                    ' Per-server entries and the all-servers entry are kept exclusive: switching
                    ' to All Servers discards every per-server entry.
                    objSecurityProfile.PrivilegeServers.Clear()
                    objSecurityProfile.PrivilegeServers.Add("--ALL SERVERS--", New PrivilegeServer(EnterpriseModule.Servers.SqlManageServer, objSecurityProfile, "--ALL SERVERS--", Me.prpPrivileges.SelectedObject))
                Else
                    objSecurityProfile.PrivilegeServers("--ALL SERVERS--").Privileges = Me.prpPrivileges.SelectedObject
                End If
            Else
                ' Example: with SRV1 and SRV3 checked, the profile ends with exactly the keys SRV1
                ' and SRV3, and any earlier keys are dropped. With nothing checked, it ends with
                ' no entries.
                objSecurityProfile.PrivilegeServers.Clear()

                For Each objListViewItem As ListViewItem In Me.lstSelectedServers.CheckedItems
                    If Not objSecurityProfile.PrivilegeServers.ContainsKey(objListViewItem.SubItems(1).Text) Then
                        objSecurityProfile.PrivilegeServers.Add(objListViewItem.SubItems(1).Text, New PrivilegeServer(EnterpriseModule.Servers.SqlManageServer, objSecurityProfile, objListViewItem.SubItems(1).Text, Me.prpPrivileges.SelectedObject))
                    End If
                Next
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        Finally
            RaiseEvent RefreshAllValues()
        End Try
    End Sub

    ''' <summary>
    ''' Shows the privileges for one profile and sets the All Servers box and server checks to
    ''' match. An empty name or an unknown profile shows a fresh Privileges object. Administrator is
    ''' forced to All Servers with the box locked. Other profiles with an "--ALL SERVERS--" entry
    ''' check the box. Otherwise each list item whose server name is a key is checked. It sets
    ''' m_bolLoading itself, so it can be called outside LoadValues.
    ''' </summary>
    Private Sub LoadPrivilegeSelection(ByVal strSecurityProfileName As String)
        Try
            m_bolLoading = True

            ' Re-enabled on every call because the Administrator branch disables it. Without this,
            ' the box would stay locked after moving from Administrator to another profile.
            Me.chkAllServers.Enabled = True

            If strSecurityProfileName = "" Then
                Dim objPrivileges As Privileges = New Privileges()

                Me.prpPrivileges.SelectedObject = objPrivileges
            Else
                If EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles.ContainsKey(strSecurityProfileName) Then
                    Dim objSecurityProfile As SecurityProfile = EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles(strSecurityProfileName)

                    '10. we need to set the all servers option to true but it also disables it so the user can not unselect it
                    ' the way this works is if the selection in the Security Profile is "Administrator" the chkAll true flag 
                    ' is set and disabled. the list view is disabled because it is irrelavent to the selection of a profile
                    If strSecurityProfileName = SecurityProfile.DefaultRoleEnum.Administrator.ToString() Then 'automatically select all servers
                        ' The loading flag is True here, so chkAllServers_CheckedChanged only
                        ' disables the list and does not touch profile data.
                        Me.chkAllServers.Checked = True
                        Me.chkAllServers.Enabled = False

                        'just to ensure - we uncheck every item in the server list view
                        For Each objListViewItem As ListViewItem In Me.lstSelectedServers.CheckedItems
                            objListViewItem.Checked = False
                        Next

                        ' Reads the Administrator's "--ALL SERVERS--" entry directly by key, with
                        ' no ContainsKey check first.
                        Me.prpPrivileges.SelectedObject = objSecurityProfile.PrivilegeServers("--ALL SERVERS--").Privileges
                    Else
                        If objSecurityProfile.PrivilegeServers.ContainsKey("--ALL SERVERS--") Then 'automatically select all servers
                            Me.chkAllServers.Checked = True

                            'just to ensure - we uncheck every item in the server list view
                            For Each objListViewItem As ListViewItem In Me.lstSelectedServers.CheckedItems
                                objListViewItem.Checked = False
                            Next

                            Me.prpPrivileges.SelectedObject = objSecurityProfile.PrivilegeServers.Item("--ALL SERVERS--").Privileges
                        Else
                            Me.chkAllServers.Checked = False

                            'just to ensure - we uncheck every item in the server list view
                            For Each objListViewItem As ListViewItem In Me.lstSelectedServers.CheckedItems
                                objListViewItem.Checked = False
                            Next

                            'verify the states of the listview item
                            Dim m_bolNewSelection As Boolean = True

                            ' When several servers match, the grid ends up showing the Privileges
                            ' of the last matching server in list order. Example: with keys SRV1
                            ' and SRV3 and a list of SRV1, SRV2, SRV3, both matching items are
                            ' checked and SRV3's object is shown.
                            For Each objListViewItem As ListViewItem In Me.lstSelectedServers.Items
                                If objSecurityProfile.PrivilegeServers.ContainsKey(objListViewItem.SubItems(1).Text) Then
                                    objListViewItem.Checked = True
                                    Me.prpPrivileges.SelectedObject = objSecurityProfile.PrivilegeServers.Item(objListViewItem.SubItems(1).Text).Privileges
                                    m_bolNewSelection = False
                                Else
                                    objListViewItem.Checked = False
                                End If
                            Next

                            ' With no all-servers entry and no matching server, a blank Privileges
                            ' object is shown. It is not attached to the profile until an edit or
                            ' a server check writes it back.
                            If m_bolNewSelection Then
                                Dim objPrivileges As Privileges = New Privileges()

                                Me.prpPrivileges.SelectedObject = objPrivileges
                            End If
                        End If
                    End If
                Else
                    Dim objPrivileges As Privileges = New Privileges()

                    Me.prpPrivileges.SelectedObject = objPrivileges
                End If
            End If
        Catch ex As Exception
            ' Passes the failure to the caller, and each caller logs it.
            Throw ex
        Finally
            ' Clears the flag even when the caller had set it. LoadValues calls this last in its
            ' Try, so nothing after this relies on the flag still being True.
            m_bolLoading = False
        End Try
    End Sub
#End Region

#Region "Control Methods"
    ''' <summary>
    ''' Asks for a new profile name and rejects one that already exists by throwing, which is
    ''' logged. Otherwise it adds a grid row with an empty group and a matching profile. That
    ''' profile starts with one "--ALL SERVERS--" entry holding a new Privileges built from the
    ''' profile name, so new profiles begin in All Servers mode.
    ''' </summary>
    Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNew.Click
        Try
            Dim frmSecurityProfileBox As ezmsSecurityProfileBox = New ezmsSecurityProfileBox()

            If frmSecurityProfileBox.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                If EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles.ContainsKey(frmSecurityProfileBox.NewSecurityProfileName) Then
                    Throw New Exception("The security profile '" & frmSecurityProfileBox.NewSecurityProfileName & "' already exists, please specify a different name")
                Else
                    Dim objSecurityProfileName As CustomProperty = New CustomProperty(frmSecurityProfileBox.NewSecurityProfileName, "", False, True)

                    Me.CustomProperties.Add(objSecurityProfileName)
                    Me.prpSecurityProfiles.Refresh()

                    'create the new security profile based on the default one
                    EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles.Add(frmSecurityProfileBox.NewSecurityProfileName, _
                                                                                                     New SecurityProfile(EnterpriseModule.Servers.SqlManageServer, _
                                                                                                     frmSecurityProfileBox.NewSecurityProfileName, _
                                                                                                     ""))

                    'first PrivilegeServer option is for all servers option
                    Dim objSecurityProfile As SecurityProfile = EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles.Item(frmSecurityProfileBox.NewSecurityProfileName)

                    objSecurityProfile.PrivilegeServers.Add("--ALL SERVERS--", _
                    New PrivilegeServer(EnterpriseModule.Servers.SqlManageServer, objSecurityProfile, "--ALL SERVERS--", New Privileges(objSecurityProfile.Name, "--ALL SERVERS--")))
                End If
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Writes an edited group name to the profile named by the row label. The Administrator row
    ''' refuses an empty or "- NONE -" group by throwing, which is logged. If the current user is
    ''' not a member of the new group, they must confirm, because the change would take them out of
    ''' the Administrator role. Answering No leaves the profile's group unchanged.
    ''' </summary>
    Private Sub prpSecurityProfiles_PropertyValueChanged(ByVal s As Object, _
                                                     ByVal e As PropertyValueChangedEventArgs) Handles prpSecurityProfiles.PropertyValueChanged
        If m_bolLoading Then Exit Sub

        Dim objResults As DialogResult

        Try
            Select Case Me.prpSecurityProfiles.SelectedGridItem.Label.ToString()
                Case SecurityProfile.DefaultRoleEnum.Administrator.ToString()
                    Select Case Me.prpSecurityProfiles.SelectedGridItem.Value.ToString
                        Case "", "- NONE -"
                            Throw New Exception("Administrator role MUST be assigned to a group")
                        Case Else
                            If EnterpriseModule.AD.CurrentUser.GroupsMembership.ContainsKey(Me.prpSecurityProfiles.SelectedGridItem.Value.ToString()) Then
                                EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles(Me.prpSecurityProfiles.SelectedGridItem.Label.ToString).ADGroupName = Me.prpSecurityProfiles.SelectedGridItem.Value.ToString
                            Else
                                objResults = MsgBox("WARNING !!!" & vbCrLf & _
                                                    "You are currenly logged on as : '" & EnterpriseModule.AD.CurrentUser.UserLoginName & "'" & vbCrLf & _
                                                    "The user: '" & EnterpriseModule.AD.CurrentUser.UserLoginName & "' is not a member of the group '" & Me.prpSecurityProfiles.SelectedGridItem.Value & "' " & vbCrLf & _
                                                    "Are you sure you would like to continue?" & vbCrLf & _
                                                    "(this means you will be removed from the administrator role)", MsgBoxStyle.Question + MsgBoxStyle.YesNo)

                                If objResults = System.Windows.Forms.DialogResult.Yes Then
                                    EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles(Me.prpSecurityProfiles.SelectedGridItem.Label.ToString).ADGroupName = Me.prpSecurityProfiles.SelectedGridItem.Value.ToString
                                End If
                            End If
                    End Select
                Case Else
                    ' Rows other than Administrator are written without checks. The profile is
                    ' looked up by label with no ContainsKey check first.
                    EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles(Me.prpSecurityProfiles.SelectedGridItem.Label.ToString).ADGroupName = Me.prpSecurityProfiles.SelectedGridItem.Value.ToString
            End Select
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub prpSecurityProfiles_PropertyTabChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyTabChangedEventArgs) Handles prpSecurityProfiles.PropertyTabChanged
        If m_bolLoading Then Exit Sub

        Try
            ' Writes the selected row's value back to its profile when the tab changes. The
            ' Administrator group is written only by the value-changed handler.
            If Me.prpSecurityProfiles.SelectedGridItem.Label.ToString <> SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
                EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles(Me.prpSecurityProfiles.SelectedGridItem.Label.ToString).ADGroupName = Me.prpSecurityProfiles.SelectedGridItem.Value.ToString
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' This handler is not guarded by m_bolLoading, so it also runs while LoadValues refreshes the
    ''' grid. LoadPrivilegeSelection then sets and clears the flag itself.
    ''' </summary>
    Private Sub prpSecurityProfiles_SelectedGridItemChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.SelectedGridItemChangedEventArgs) Handles prpSecurityProfiles.SelectedGridItemChanged
        Try
            LoadPrivilegeSelection(Me.prpSecurityProfiles.SelectedGridItem.Label.ToString())
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region "Enable Security"
    ''' <summary>
    ''' Checks that the toggle is allowed, then always rebuilds the form through LoadValues in the
    ''' outer Finally. Because LoadValues no longer reads the repository after the first run, the
    ''' checkbox keeps the user's new state. LoadValues then sets which controls are enabled, and
    ''' BtnOk_Click decides whether the new state is saved.
    ''' </summary>
    Private Sub chkEnableSecurity_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnableSecurity.CheckedChanged
        If m_bolLoading Then
            Exit Sub
        End If

        Try

            Try
                If Not EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles.ContainsKey(SecurityProfile.DefaultRoleEnum.Administrator.ToString()) Then
                    Throw New Exception("Unable to find the 'Administrator' role, operation is aborted")
                End If

                '***** GET THE CURRENT GETTINGS FOR THE ADMINISTRATOR GROUP, MAKE SURE THE USER IS A MEMBER OF THE GROUP *****
                Dim objSecurityProfile As SecurityProfile = EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles(SecurityProfile.DefaultRoleEnum.Administrator.ToString)
                ' With no Administrator group, turning security on requires naming one now. An
                ' empty name throws, a valid name is stored on the profile, and Cancel closes the
                ' whole dialog. Turning security off needs no group.
                Select Case objSecurityProfile.ADGroupName
                    Case "", "- NONE -"
                        'it is not set. Does not matter if the user is a member of this GROUP or not
                        If Me.chkEnableSecurity.Checked Then
                            Dim frmADadminGroup As ezmsADadminGroup = New ezmsADadminGroup()

                            Select Case frmADadminGroup.ShowDialog(Me)
                                Case Windows.Forms.DialogResult.OK
                                    If frmADadminGroup.AdministratorGroupName = "" Then
                                        ' All Servers is checked on both the failure and the
                                        ' success path before LoadValues runs.
                                        Me.chkAllServers.Checked = True
                                        Throw New Exception("Unable to enable BelvoNor security without assinging the 'Administrator' role to a group")
                                    Else
                                        objSecurityProfile.ADGroupName = frmADadminGroup.AdministratorGroupName
                                        Me.chkAllServers.Checked = True
                                    End If
                                Case Windows.Forms.DialogResult.Cancel
                                    Me.Close()
                            End Select
                        End If
                    Case Else
                        ' With a group set, only a member may toggle. A non-member gets a logged
                        ' error, and LoadValues then disables the controls, so the change is never
                        ' saved on OK.
                        If Not EnterpriseModule.AD.CurrentUser.GroupsMembership.ContainsKey(objSecurityProfile.ADGroupName) Then
                            Throw New Exception("The current login '" & EnterpriseModule.AD.CurrentUser.UserLoginName & "' is not a member of any group assigned to the 'Administrator' role." & vbCrLf & "Only a user that is a member of the 'Administrator' role can enable or disable the security settings")
                        End If
                End Select
            Catch ex As Exception
                EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
            End Try
        Finally
            LoadValues()
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected profile from the shared dictionary, if it is there, and from the grid
    ''' rows by label. The Administrator profile can never be removed.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            If Me.prpSecurityProfiles.SelectedGridItem.Label.ToString = SecurityProfile.DefaultRoleEnum.Administrator.ToString Then
                Throw New Exception("The '" & SecurityProfile.DefaultRoleEnum.Administrator.ToString & "' profile cannot be removed")
            End If

            If EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles.ContainsKey(Me.prpSecurityProfiles.SelectedGridItem.Label.ToString) Then
                EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles.Remove(Me.prpSecurityProfiles.SelectedGridItem.Label.ToString)
            End If

            Me.CustomProperties.Remove(Me.prpSecurityProfiles.SelectedGridItem.Label.ToString)

            Me.prpSecurityProfiles.Refresh()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region "Privilege Grid"
    ''' <summary>
    ''' Called on every server check change. It rewrites the selected profile's PrivilegeServers
    ''' from the current All Servers box and checked items, all using the grid's current Privileges
    ''' object, and then reloads the selection. If the label names no profile, nothing is written
    ''' but the reload still runs. During loading it returns before the Try, so no reload happens
    ''' either.
    ''' </summary>
    Private Sub UpdateSelectedServersPrivileges()
        If m_bolLoading Then Exit Sub

        Try
            If EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles.ContainsKey(Me.prpSecurityProfiles.SelectedGridItem.Label.ToString()) Then
                Dim objSecurityProfile As SecurityProfile = EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.Profiles.Item(Me.prpSecurityProfiles.SelectedGridItem.Label.ToString())

                If Me.chkAllServers.Checked Then
                    'just need to change the All Servers Privileges
                    objSecurityProfile.PrivilegeServers.Clear()

                    objSecurityProfile.PrivilegeServers.Add("--ALL SERVERS--", New PrivilegeServer(EnterpriseModule.Servers.SqlManageServer, objSecurityProfile, "--ALL SERVERS--", Me.prpPrivileges.SelectedObject))
                Else
                    ' Both branches clear the entries, so unchecking the last server leaves the
                    ' profile with no server privileges at all.
                    If Me.lstSelectedServers.CheckedItems.Count = 0 Then
                        objSecurityProfile.PrivilegeServers.Clear()
                    Else
                        objSecurityProfile.PrivilegeServers.Clear()

                        For Each objListViewItem As ListViewItem In Me.lstSelectedServers.CheckedItems
                            If Not objSecurityProfile.PrivilegeServers.ContainsKey(objListViewItem.SubItems(1).Text) Then
                                objSecurityProfile.PrivilegeServers.Add(objListViewItem.SubItems(1).Text, New PrivilegeServer(EnterpriseModule.Servers.SqlManageServer, objSecurityProfile, objListViewItem.SubItems(1).Text, Me.prpPrivileges.SelectedObject))
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        Finally
            ' Reloading here sets checks while m_bolLoading is True, so the ItemChecked events it
            ' causes return early instead of running this method again.
            LoadPrivilegeSelection(Me.prpSecurityProfiles.SelectedGridItem.Label.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' The server list is usable only while All Servers is unchecked. Ticking All Servers outside
    ''' loading unchecks each item, and each uncheck runs UpdateSelectedServersPrivileges, which
    ''' replaces the entries with one all-servers entry. If no items were checked, the profile is
    ''' not changed until a later edit. Failures are swallowed.
    ''' </summary>
    Private Sub chkAllServers_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllServers.CheckedChanged
        Try
            Me.lstSelectedServers.Enabled = Not Me.chkAllServers.Checked

            If Not m_bolLoading Then
                If Me.chkAllServers.Checked Then
                    For Each objListViewItem As ListViewItem In Me.lstSelectedServers.CheckedItems
                        objListViewItem.Checked = False
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each single check or uncheck rebuilds the selected profile's server entries from scratch.
    ''' </summary>
    Private Sub lstSelectedServers_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstSelectedServers.ItemChecked
        UpdateSelectedServersPrivileges()
    End Sub
#End Region

#Region "Save Changes"
    ''' <summary>
    ''' Saves the enabled flag and calls VerifyAllProfiles only for a user cleared by LoadValues.
    ''' For anyone else, edits to the flag are dropped. If either call throws, the error is logged
    ''' and the base handler is skipped, so the dialog stays open.
    ''' </summary>
    Protected Overrides Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If m_bolAllowSecurityModifications Then
                EnterpriseModule.Servers.SqlManageServer.SQLManage.RepositoryDetails.AppSecurity = Me.chkEnableSecurity.Checked
                EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfiles.VerifyAllProfiles()
            End If

            MyBase.BtnOk_Click(sender, e)
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The base cancel handler always runs, and any failure in SecurityProfilesClearCache is
    ''' ignored.
    ''' </summary>
    Protected Overrides Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            EnterpriseModule.Servers.SqlManageServer.SQLManage.SecurityProfilesClearCache()
        Catch ex As Exception
        Finally
            MyBase.BtnCancel_Click(sender, e)
        End Try
    End Sub
#End Region

End Class
