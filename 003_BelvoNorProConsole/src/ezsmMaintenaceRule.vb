''' <summary>
''' A Windows Forms page that edits a maintenance rule. It covers an optional custom command (T-SQL
''' or command line), a list of user file paths, a backup location, a schedule, a rule name and
''' suffix, a sequential-job flag, and commands to run when the rule fails or succeeds. The
''' constructor fills every control either from an existing MaintenanceRule, which puts the form in
''' edit mode, or from a schedule and a base name, suffix and description for a new rule. While the
''' user edits, several handlers fire on the same events: some set btnNext from the fields of one
''' page, and ValidAll sets btnFinish and marks each failing page through ChangeToolStripColor. The
''' public properties read the edited values back from the controls, UserPaths and the shared
''' frmSchedule, and ToStringHTML renders the same values for the summary tab.
''' </summary>
Public Class ezsmMaintenaceRule
#Region " Contructors "
    ''' <summary>
    ''' Each section below sits in its own Try, so an exception while loading one group of controls
    ''' is logged and the remaining groups still load. When objRule is given it is stored in
    ''' m_objRule and takes precedence over objSchedule and the three base strings, which only seed
    ''' a new rule.
    ''' </summary>
    Public Sub New(Optional ByRef objRule As BelvoNor.Engine.Pro.MaintenanceRule = Nothing, Optional ByVal objSchedule As BelvoNor.Engine.Base.SqlJobSchedule = Nothing, Optional ByVal strBaseName As String = "", Optional ByVal strBaseSuffix As String = "", Optional ByVal strBaseDesc As String = "")
        InitializeComponent()

        'チェックボックスの初期化
        Try
            If objRule IsNot Nothing Then
                m_objRule = objRule
                ' An empty ActionCommand means the rule has no custom command, whatever its
                ' ActionType. Any type other than TSQL is shown as a command line.
                If Rule.ActionUser.ActionCommand = "" Then
                    Me.chkCommand.Checked = False
                Else
                    chkCommand.Checked = True
                    If Rule.ActionUser.ActionType = BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum.TSQL Then
                        radTsql.Checked = True
                        If Rule.ActionUser.ActionCommand <> "" Then
                            txtTsql.Text = Rule.ActionUser.ActionCommand
                        End If
                    Else
                        radCommandLine.Checked = True
                        If Rule.ActionUser.ActionCommand <> "" Then
                            txtCommandLine.Text = Rule.ActionUser.ActionCommand

                        End If
                    End If
                End If
            Else
                Me.chkCommand.Checked = False
            End If
            ' Called directly so the enable states of the command controls and btnNext match the
            ' values just loaded, including the case where no radio or text changed and so no
            ' handler ran.
            Me.ValidateControls(Me, Nothing)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

        Try

            'パスの設定(File Path)
            If objRule IsNot Nothing Then
                m_objRule = objRule

                ' The rule's paths are copied into a new UserPathCollection, so later edits
                ' through UserPaths work on this collection rather than on objRule.Paths.
                m_colPaths = New UserPathCollection
                For Each pth As BelvoNor.Engine.Pro.RulePath In _
                  m_objRule.Paths
                    m_colPaths.Add(pth.Description, pth.Type, pth.Value)

                Next
                UpdatePathList()

            End If
            ' btnNext is re-enabled here whatever the command check above decided; the location
            ' and name sections that follow can disable it again.
            btnNext.Enabled = True
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

        Try
            'バックアップロケーションの設定(Backup Location)
            If objRule IsNot Nothing Then
                Me.m_objRule = objRule
                ' Only Backup and UserDefined rules carry a location here: Backup reads
                ' ActionBackup.Location, UserDefined reads Paths.BackupLocation, and an empty
                ' string selects the default location. For any other category both location radios
                ' keep their designer state.
                Select Case Rule.Category
                    Case Engine.Pro.MaintenanceRule.RuleCategoryEnum.Backup
                        If Rule.ActionBackup.Location = "" Then
                            Me.radDefaultLocation.Checked = True
                            ' Setting Checked in code does not raise Click, so the click handler
                            ' is called directly to disable the manual text box and its browse
                            ' button.
                            Me.radDefaultLocation_Click(Me, Nothing)
                        Else
                            Me.radManualLocation.Checked = True
                            ' The click handler runs VerifyManual while the text box may still be
                            ' empty, which disables btnNext. Assigning the text on the next line
                            ' raises TextChanged, which runs VerifyManual again and re-enables
                            ' btnNext for a non-empty location.
                            Me.radManualLocation_Click(Me, Nothing)
                            Me.txtManualLocation.Text = Rule.ActionBackup.Location
                        End If
                    Case Engine.Pro.MaintenanceRule.RuleCategoryEnum.UserDefined
                        If Rule.Paths.BackupLocation = "" Then
                            Me.radDefaultLocation.Checked = True
                            Me.radDefaultLocation_Click(Me, Nothing)
                        Else
                            Me.radManualLocation.Checked = True
                            Me.radManualLocation_Click(Me, Nothing)
                            Me.txtManualLocation.Text = Rule.Paths.BackupLocation
                        End If
                End Select
            Else
                ' A new rule starts on the default location.
                Me.radDefaultLocation.Checked = True
                Me.radDefaultLocation_Click(Me, Nothing)

            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

        Try
            'スケジュールの設定
            If objRule IsNot Nothing Then
                Me.m_objRule = objRule
                ' Each branch creates its own frmSchedule holding the starting schedule. That
                ' instance is kept in m_objSchedule and reused by the Change button, so the dialog
                ' opens on the current schedule.
                Me.m_objSchedule = New frmSchedule
                Me.m_objSchedule.Schedule = Rule.Schedule
            ElseIf objSchedule IsNot Nothing Then
                Me.m_objSchedule = New frmSchedule
                Me.m_objSchedule.Schedule = objSchedule
            End If
            ' With neither a rule nor objSchedule, the Schedule getter creates a new frmSchedule
            ' here, and the Description of that frmSchedule's schedule fills the box.
            Me.txtSchedule.Text = Me.Schedule.Description
            btnNext.Enabled = True
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

        Try
            'その他の設定
            If objRule IsNot Nothing Then
                Me.m_objRule = objRule
                ' In edit mode the base values come from the rule, and the strBase arguments are
                ' ignored. BaseName, BaseSuffix and BaseDescription keep these values for the life
                ' of the form.
                Me.m_strBaseName = Rule.Name
                Me.m_strBaseSuffix = Rule.RuleSuffix
                Me.m_strBaseDescription = Rule.Description

                ' Setting the name raises txtRuleName_TextChanged, which also checks txtSuffix.
                ' txtSuffix has no TextChanged handler here, so filling the suffix on the next
                ' line does not re-run that check.
                Me.RuleName = Rule.Name
                Me.RuleSuffix = Rule.RuleSuffix
                ' The name box becomes read-only only when an existing rule is edited.
                Me.RuleNameReadOnly = True
                Me.SequentialRule = Rule.SequentialRule
            Else
                Me.m_strBaseName = strBaseName
                Me.m_strBaseSuffix = strBaseSuffix
                Me.m_strBaseDescription = strBaseDesc

                Me.RuleName = strBaseName
                Me.RuleSuffix = strBaseSuffix
                ' A new rule starts with chkSequential checked.
                Me.SequentialRule = True
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

        Try
            'Rule Failed, Rule Succeeded operation
            If objRule IsNot Nothing Then
                ' An empty FailCommand leaves the failed-command controls in their designer state.
                ' A FailType other than CmdExec or TSQL matches no case, so that command is not
                ' shown.
                If Me.m_objRule.FailCommand <> "" Then
                    Select Case Me.m_objRule.FailType
                        Case BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum.CmdExec
                            ' The checkbox is cleared and then set, so the final assignment is
                            ' always a change to True. That change raises CheckedChanged and runs
                            ' Status_ClickFS and ValidAll. Setting a radio's Checked does not
                            ' raise its Click, so the text boxes are enabled and disabled
                            ' explicitly here.
                            Me.chkCommandFailed.Checked = False
                            Me.radTsqlFailed.Checked = False
                            Me.txtTsqlFailed.Enabled = False
                            Me.chkCommandFailed.Checked = True
                            Me.radCommandLineFailed.Checked = True
                            Me.txtCommandLineFailed.Enabled = True
                            Me.txtCommandLineFailed.Text = Rule.FailCommand


                        Case BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum.TSQL

                            Me.chkCommandFailed.Checked = False
                            Me.radCommandLineFailed.Checked = False
                            Me.txtCommandLineFailed.Enabled = False
                            Me.chkCommandFailed.Checked = True
                            Me.radTsqlFailed.Checked = True
                            Me.txtTsqlFailed.Enabled = True
                            Me.txtTsqlFailed.Text = Rule.FailCommand

                    End Select

                End If
                ' The same loading steps as for the failed command, applied to the
                ' succeeded-command controls.
                If Me.m_objRule.SuccessCommand <> "" Then

                    Select Case Me.m_objRule.SuccessType
                        Case BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum.CmdExec
                            Me.chkCommandSuccess.Checked = False
                            Me.radTsqlSuccess.Checked = False
                            Me.txtTsqlSuccess.Enabled = False
                            Me.chkCommandSuccess.Checked = True
                            Me.radCommandLineSuccess.Checked = True
                            Me.txtCommandLineSuccess.Enabled = True
                            Me.txtCommandLineSuccess.Text = Rule.SuccessCommand

                        Case BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum.TSQL
                            Me.chkCommandSuccess.Checked = False
                            Me.radCommandLineSuccess.Checked = False
                            Me.txtCommandLineSuccess.Enabled = False
                            Me.chkCommandSuccess.Checked = True
                            Me.radTsqlSuccess.Checked = True
                            Me.txtTsqlSuccess.Enabled = True
                            Me.txtTsqlSuccess.Text = Rule.SuccessCommand

                    End Select
                End If
            End If
            ' EditMode is read by the Load handler, which runs after the constructor and then
            ' enables every tab at once.
            If Not objRule Is Nothing Then Me.EditMode = True
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub
#End Region

#Region " Abstracts Implementations "

    ''' <summary>
    ''' This handler browses for the manual backup location. A selection goes into
    ''' txtManualLocation, whose TextChanged runs VerifyManual and ValidAll; a cancelled dialog
    ''' leaves the text unchanged.
    ''' </summary>
    Private Sub btnBrowseUserScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseUserScript.Click
        Try
            Dim objBrowse As New dlgBrowse
            objBrowse.ShowFiles = True
            objBrowse.ShowDialog(Me)

            If Not objBrowse.Cancelled Then
                Me.txtManualLocation.Text = objBrowse.SelectedPath
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub


#End Region
    ''' <summary>
    ''' The radios follow chkCommand, each text box also follows its own radio, and the browse
    ''' button belongs to the command-line mode. btnNext needs non-blank text for the selected mode.
    ''' For example, with chkCommand on, radTsql selected and txtTsql holding only spaces, Trim
    ''' gives an empty string and btnNext is disabled. With neither radio selected, the command-line
    ''' text decides.
    ''' </summary>
    Private Sub ValidateControls(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTsql.TextChanged, txtCommandLine.TextChanged, radTsql.CheckedChanged, radCommandLine.CheckedChanged
        Me.radCommandLine.Enabled = Me.chkCommand.Checked
        Me.radTsql.Enabled = Me.chkCommand.Checked
        Me.txtTsql.Enabled = Me.radTsql.Checked And Me.chkCommand.Checked
        Me.txtCommandLine.Enabled = Me.radCommandLine.Checked And _
          Me.chkCommand.Checked
        Me.btnBrowse.Enabled = Me.radCommandLine.Checked And _
          Me.chkCommand.Checked
        If Me.chkCommand.Checked Then
            If Me.radTsql.Checked Then
                If Trim(Me.txtTsql.Text) = "" Then
                    Me.btnNext.Enabled = False
                Else
                    Me.btnNext.Enabled = True
                End If
            Else
                If Trim(Me.txtCommandLine.Text) = "" Then
                    Me.btnNext.Enabled = False
                Else
                    Me.btnNext.Enabled = True
                End If
            End If
        Else
            ' Without a custom command this page requires nothing, so btnNext is enabled.
            Me.btnNext.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs alongside Status_Click and ValidAll on the same CheckedChanged. This handler enables
    ''' txtTsql whichever radio is selected, while Status_Click sets txtTsql from radTsql, so the
    ''' final state depends on which handler runs last.
    ''' </summary>
    Private Sub chkCommand_CheckedChanged( _
      ByVal sender As System.Object, ByVal e As System.EventArgs) _
      Handles chkCommand.CheckedChanged
        If Me.chkCommand.Checked Then
            Me.radTsql.Enabled = True
            Me.txtTsql.Enabled = True
            Me.radCommandLine.Enabled = True
        Else
            Me.radTsql.Enabled = False
            Me.radCommandLine.Enabled = False
        End If

    End Sub

#Region " User Collection "
#Region " Public Properties "
    ''' <summary>
    ''' Created on first use, so callers never receive Nothing. For a new rule it starts empty; for
    ''' an existing rule the constructor has already filled it from the rule's paths.
    ''' </summary>
    Public ReadOnly Property UserPaths() As UserPathCollection
        Get
            If m_colPaths Is Nothing Then
                m_colPaths = New UserPathCollection
            End If
            Return m_colPaths
        End Get
    End Property
#End Region
#End Region
    ''' <summary>
    ''' The list is rebuilt from UserPaths after each change rather than edited item by item. Each
    ''' ListViewItem is created with empty text, so column 0 stays blank and sub-items 1, 2 and 3
    ''' hold description, type and value. The remove and double-click handlers rely on sub-item 1
    ''' being the description.
    ''' </summary>
    Private Sub UpdatePathList()
        Try
            lstPaths.Items.Clear()
            Dim lstItem As System.Windows.Forms.ListViewItem
            Dim pth As UserPath
            For Each pth In _
              CType(UserPaths, System.Collections.IEnumerable)
                lstItem = New System.Windows.Forms.ListViewItem
                lstItem.SubItems.Add(pth.Description)
                lstItem.SubItems.Add(pth.Type.ToString)
                lstItem.SubItems.Add(pth.Value)
                lstPaths.Items.Add(lstItem)
            Next
            ' A width of -2 sizes a column to its header and -1 sizes it to its longest item. An
            ' empty list uses the header width so the columns do not shrink to nothing.
            If lstPaths.Items.Count = 0 Then
                lstPaths.Columns(1).Width = -2
                lstPaths.Columns(2).Width = -2
                lstPaths.Columns(3).Width = -2
            Else
                lstPaths.Columns(1).Width = -1
                lstPaths.Columns(2).Width = -1
                lstPaths.Columns(3).Width = -1
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' dlgPath collects a description, type and value. Only an accepted dialog adds the path, and
    ''' the list is then redrawn from the collection.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            Dim objPath As New dlgPath
            objPath.ShowDialog(Me)

            If Not objPath.Cancelled Then
                UserPaths.Add( _
                  objPath.PathDesc, objPath.PathType, objPath.PathValue)
                UpdatePathList()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Selected rows are removed from UserPaths by description (sub-item 1). The ListView is
    ''' rebuilt only after the loop, so SelectedItems does not change while it is enumerated.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            Dim item As System.Windows.Forms.ListViewItem
            For Each item In Me.lstPaths.SelectedItems
                UserPaths.Remove(item.SubItems(1).Text)
            Next
            UpdatePathList()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#Region " Backup Location "
#Region " Public Properties "
    ''' <summary>
    ''' An empty string means the default location; otherwise the trimmed manual text is returned. A
    ''' manual location left blank also yields an empty string, and ValidManualLocation blocks
    ''' btnFinish in that case.
    ''' </summary>
    Public ReadOnly Property BackupLocation() As String
        Get
            If Me.radDefaultLocation.Checked Then Return ""

            Return Trim(Me.txtManualLocation.Text)
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Choosing the default location needs no input, so btnNext is enabled and the manual controls
    ''' are disabled.
    ''' </summary>
    Private Sub radDefaultLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radDefaultLocation.Click
        Me.btnNext.Enabled = True
        Me.txtManualLocation.Enabled = False
        Me.btnBrowseUserScript.Enabled = False
    End Sub

    ''' <summary>
    ''' VerifyManual runs at once, so an empty manual location disables btnNext as soon as the radio
    ''' is chosen.
    ''' </summary>
    Private Sub radManualLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radManualLocation.Click
        Me.txtManualLocation.Enabled = True
        Me.btnBrowseUserScript.Enabled = True
        Me.VerifyManual()
    End Sub
    ''' <summary>
    ''' Blank or whitespace-only text disables btnNext.
    ''' </summary>
    Private Sub VerifyManual()
        If Trim(Me.txtManualLocation.Text) = "" Then
            Me.btnNext.Enabled = False
        Else
            Me.btnNext.Enabled = True
        End If
    End Sub

    Private Sub txtManualLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtManualLocation.TextChanged
        Me.VerifyManual()
    End Sub
#End Region

    ''' <summary>
    ''' Creates the frmSchedule if none exists, otherwise reopens the same instance. Only an OK
    ''' result copies the new schedule's description into txtSchedule.
    ''' </summary>
    Private Sub btnScheduleChange_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScheduleChange.Click
        Try
            If Me.m_objSchedule Is Nothing Then Me.m_objSchedule = New frmSchedule
            If Me.m_objSchedule.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Me.txtSchedule.Text = Me.m_objSchedule.Schedule.Description
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

#Region " Rule Name "
    ''' <summary>
    ''' True only when the form was built from an existing rule, since m_objRule is assigned only in
    ''' the constructor.
    ''' </summary>
    Public ReadOnly Property HasRuleObject() As Boolean
        Get
            If Me.Rule Is Nothing Then Return False
            Return True
        End Get
    End Property
#Region " Public Properties "
    ''' <summary>
    ''' Wraps txtRuleName.ReadOnly; the constructor sets it only for an existing rule.
    ''' </summary>
    Public Property RuleNameReadOnly() As Boolean
        Get
            Return Me.txtRuleName.ReadOnly

        End Get
        Set(ByVal value As Boolean)
            Me.txtRuleName.ReadOnly = value
        End Set
    End Property

    ''' <summary>
    ''' The base name, suffix and description are fixed in the constructor and do not follow later
    ''' edits of the text boxes.
    ''' </summary>
    Public ReadOnly Property BaseName() As String
        Get
            Return m_strBaseName
        End Get
    End Property
    Public ReadOnly Property BaseSuffix() As String
        Get
            Return m_strBaseSuffix
        End Get
    End Property
    Public ReadOnly Property BaseDescription() As String
        Get
            Return m_strBaseDescription
        End Get
    End Property
    ''' <summary>
    ''' Both directions trim, so setting " Nightly " stores and returns "Nightly".
    ''' </summary>
    Public Property RuleName() As String
        Get
            Return Trim(Me.txtRuleName.Text)
        End Get
        Set(ByVal value As String)
            Me.txtRuleName.Text = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Trimmed in both directions, like RuleName.
    ''' </summary>
    Public Property RuleSuffix() As String
        Get
            Return Trim(Me.txtSuffix.Text)
        End Get
        Set(ByVal value As String)
            Me.txtSuffix.Text = Trim(value)
        End Set
    End Property
#End Region
#End Region

    ''' <summary>
    ''' btnNext needs both a name and a suffix; with the name "Nightly" and an empty suffix it stays
    ''' disabled. ValidAll also runs on this event and checks only the name for btnFinish.
    ''' </summary>
    Private Sub txtRuleName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRuleName.TextChanged
        If Trim(Me.txtRuleName.Text) = "" Or Trim(Me.txtSuffix.Text) = "" Then
            Me.btnNext.Enabled = False
        Else
            Me.btnNext.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Proposes a suffix when the user enters an empty suffix box after typing a name. The suffix
    ''' is the trimmed name with each space replaced by an underscore, so "Nightly Backup " becomes
    ''' "Nightly_Backup". An existing suffix is never overwritten.
    ''' </summary>
    Private Sub txtSuffix_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSuffix.Enter
        If Trim(Me.txtSuffix.Text) = "" AndAlso Trim(Me.txtRuleName.Text) <> "" Then
            Try
                Me.txtSuffix.Text = Trim(Me.txtRuleName.Text).Replace(" ", "_")
            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Try
        End If

    End Sub

#Region " Sequential Rule "
#Region " Public Properties "
    ''' <summary>
    ''' Backed directly by chkSequential; the hover remark in chkSequential_MouseEnter describes the
    ''' two choices to the user.
    ''' </summary>
    Public Property SequentialRule() As Boolean
        Get
            Return Me.chkSequential.Checked

        End Get
        Set(ByVal value As Boolean)
            Me.chkSequential.Checked = value

        End Set
    End Property
#End Region
#End Region

    ''' <summary>
    ''' Checks only the custom-command page. Unlike ValidateControls, when chkCommand is on but
    ''' neither radio is selected, btnNext is left as it was.
    ''' </summary>
    Private Sub VerifyProcceedCommand()
        'Disable or enable the 'Proceed' button if *any required* controls aren't completed
        Try
            If chkCommand.Checked Then
                If radCommandLine.Checked Then
                    If Trim(txtCommandLine.Text) = "" Then
                        btnNext.Enabled = False
                    Else
                        btnNext.Enabled = True
                    End If
                ElseIf (radTsql.Checked) Then
                    If Trim(txtTsql.Text) = "" Then
                        btnNext.Enabled = False
                    Else
                        btnNext.Enabled = True
                    End If
                End If
            Else
                btnNext.Enabled = True
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Recomputes the same enable states as ValidateControls, then sets btnNext through
    ''' VerifyProcceedCommand. It listens to radio Click rather than CheckedChanged, so it runs on
    ''' radio clicks and on chkCommand changes.
    ''' </summary>
    Private Sub Status_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCommand.CheckedChanged, radCommandLine.Click, radTsql.Click
        'Executed when radiobuttons change state

        radCommandLine.Enabled = chkCommand.Checked
        radTsql.Enabled = chkCommand.Checked
        txtTsql.Enabled = radTsql.Checked And chkCommand.Checked
        txtCommandLine.Enabled = radCommandLine.Checked And chkCommand.Checked
        btnBrowse.Enabled = radCommandLine.Checked And chkCommand.Checked
        VerifyProcceedCommand()

    End Sub

    ''' <summary>
    ''' Puts the chosen file path into txtCommandLine. Its TextChanged then re-runs the btnNext and
    ''' btnFinish checks.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            Dim objBrowse As New dlgBrowse
            objBrowse.ShowFiles = True
            objBrowse.ShowDialog(Me)
            If Not objBrowse.Cancelled Then
                txtCommandLine.Text = objBrowse.SelectedPath
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Runs alongside ValidateControls and ValidAll on the same TextChanged event.
    ''' </summary>
    Private Sub txtTsql_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTsql.TextChanged
        VerifyProcceedCommand()
    End Sub

    Private Sub txtCommandLine_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCommandLine.TextChanged
        VerifyProcceedCommand()
    End Sub

#Region " Rule Failed & Success "
#Region " Public Properties "
    ''' <summary>
    ''' Returns CmdExec only when the command-line radio is checked. Any other state, including
    ''' neither radio checked, reports TSQL.
    ''' </summary>
    Public ReadOnly Property ActionTypeFailed() As _
 BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum
        Get
            If Me.radCommandLineFailed.Checked Then
                Return Engine.Base.SqlJobStep.StepSubSystemEnum.CmdExec
            Else
                Return Engine.Base.SqlJobStep.StepSubSystemEnum.TSQL

            End If
        End Get
    End Property
    Public ReadOnly Property ActionTypeSuccess() As _
       BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum
        Get
            If Me.radCommandLineSuccess.Checked Then
                Return Engine.Base.SqlJobStep.StepSubSystemEnum.CmdExec
            Else
                Return Engine.Base.SqlJobStep.StepSubSystemEnum.TSQL

            End If
        End Get
    End Property
    ''' <summary>
    ''' Empty when the failed command is switched off; otherwise the trimmed text of the box that
    ''' matches ActionTypeFailed.
    ''' </summary>
    Public ReadOnly Property ActionCommandFailed() As String
        Get
            If chkCommandFailed.Checked Then
                If ActionTypeFailed = Engine.Base.SqlJobStep.StepSubSystemEnum.TSQL Then
                    Return Trim(txtTsqlFailed.Text)
                Else
                    Return Trim(txtCommandLineFailed.Text)
                End If
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' The same rule as ActionCommandFailed, applied to the succeeded command.
    ''' </summary>
    Public ReadOnly Property ActionCommandSuccess() As String
        Get
            If chkCommandSuccess.Checked Then
                If ActionTypeSuccess = Engine.Base.SqlJobStep.StepSubSystemEnum.TSQL Then
                    Return Trim(txtTsqlSuccess.Text)
                Else
                    Return Trim(txtCommandLineSuccess.Text)
                End If
            Else
                Return ""
            End If
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Only the failed-command controls decide the result, though the succeeded-command text
    ''' handlers call this too. An empty succeeded command is therefore caught only by
    ''' ValidUserScriptSuccess, for btnFinish. With chkCommandFailed on and neither radio checked,
    ''' btnNext is left unchanged.
    ''' </summary>
    Private Sub VerifyProcceed()
        'Disable or enable the 'Proceed' button if *any required* controls aren't completed
        Try
            If Me.chkCommandFailed.Checked Then
                If Me.radCommandLineFailed.Checked Then
                    If Trim(Me.txtCommandLineFailed.Text) = "" Then
                        Me.btnNext.Enabled = False
                    Else
                        Me.btnNext.Enabled = True

                    End If

                ElseIf (Me.radTsqlFailed.Checked) Then
                    If Trim(Me.txtTsqlFailed.Text) = "" Then
                        Me.btnNext.Enabled = False
                    Else
                        Me.btnNext.Enabled = True

                    End If

                End If

            Else
                Me.btnNext.Enabled = True
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' This is also bound to the custom-command radios radCommandLine and radTsql. A click there
    ''' recomputes the failed and succeeded controls and then sets btnNext from VerifyProcceed, or
    ''' from VerifyProcceedCommand when the click came from one of those two radios.
    ''' </summary>
    Private Sub Status_ClickFS(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCommandFailed.CheckedChanged, chkCommandSuccess.CheckedChanged, radCommandLine.Click, radTsql.Click, radCommandLineFailed.Click, radCommandLineSuccess.Click, radTsqlFailed.Click, radTsqlSuccess.Click
        'Executed when radiobuttons change state
        Try
            ' Each radio follows its checkbox, each text box needs both its checkbox and its own
            ' radio, and the browse buttons apply only to command-line mode.
            Me.radCommandLineFailed.Enabled = Me.chkCommandFailed.Checked
            Me.radTsqlFailed.Enabled = Me.chkCommandFailed.Checked
            Me.txtTsqlFailed.Enabled = Me.radTsqlFailed.Checked And Me.chkCommandFailed.Checked
            Me.txtCommandLineFailed.Enabled = Me.radCommandLineFailed.Checked And _
              Me.chkCommandFailed.Checked

            Me.radCommandLineSuccess.Enabled = Me.chkCommandSuccess.Checked
            Me.radTsqlSuccess.Enabled = Me.chkCommandSuccess.Checked
            Me.txtTsqlSuccess.Enabled = Me.radTsqlSuccess.Checked And Me.chkCommandSuccess.Checked
            Me.txtCommandLineSuccess.Enabled = Me.radCommandLineSuccess.Checked And _
              Me.chkCommandSuccess.Checked

            Me.btnBrowseFailed.Enabled = Me.radCommandLineFailed.Checked And _
              Me.chkCommandFailed.Checked

            Me.btnBrowseSuccess.Enabled = Me.radCommandLineSuccess.Checked And _
              Me.chkCommandSuccess.Checked
            If sender Is Me.radCommandLine OrElse sender Is Me.radTsql Then
                VerifyProcceedCommand()
            Else
                VerifyProcceed()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtCommandLineFailed from the chosen file; its TextChanged then runs VerifyProcceed
    ''' and ValidAll.
    ''' </summary>
    Private Sub btnBrowseFailed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFailed.Click
        Try
            Dim objBrowse As New dlgBrowse
            objBrowse.ShowFiles = True
            objBrowse.ShowDialog(Me)
            If Not objBrowse.Cancelled Then
                txtCommandLineFailed.Text = objBrowse.SelectedPath
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Fills txtCommandLineSuccess from the chosen file; its TextChanged then runs VerifyProcceed
    ''' and ValidAll.
    ''' </summary>
    Private Sub btnBrowseSuccess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseSuccess.Click
        Try
            Dim objBrowse As New dlgBrowse
            objBrowse.ShowFiles = True
            objBrowse.ShowDialog(Me)
            If Not objBrowse.Cancelled Then
                txtCommandLineSuccess.Text = objBrowse.SelectedPath
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Each of these four text handlers re-checks btnNext through VerifyProcceed, while ValidAll
    ''' runs on the same events for btnFinish.
    ''' </summary>
    Private Sub txtTsqlFailed_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTsqlFailed.TextChanged
        VerifyProcceed()
    End Sub

    Private Sub txtCommandLineFailed_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCommandLineFailed.TextChanged
        VerifyProcceed()
    End Sub

    Private Sub txtTsqlSuccess_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTsqlSuccess.TextChanged
        VerifyProcceed()
    End Sub

    Private Sub txtCommandLineSuccess_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCommandLineSuccess.TextChanged
        VerifyProcceed()
    End Sub
#End Region

    ''' <summary>
    ''' The cases "0" and "1" (CStr of 0 and 1) do nothing; only the tab named TabSummary acts. Its
    ''' HTML is rebuilt on each visit, so it shows the values the controls hold at that moment.
    ''' </summary>
    Private Sub tabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabControl1.SelectedIndexChanged

        Select Case Me.tabControl1.SelectedTab.Name
            Case CStr(0)
            Case CStr(1)
            Case "TabSummary"
                Me.HtmlWindow1.Text = "<body style='font-family:Tahoma; font-size: 8pt; cursor: default;'><table boder=0><tr height=50%><td>" _
                & ToStringHTML(m_objRule) & "</tr></td>" _
                & "<tr><FONT COLOR='#736F6E'>Click the ""Finish"" button to perform the operation with the above settings</font></tr></table></body>"
        End Select

    End Sub

#Region " Summery Report "
    ''' <summary>
    ''' Builds the summary as HTML fragments, one label with a blue value per line, from the
    ''' controls and UserPaths. Any exception returns an empty string, which leaves the summary body
    ''' blank.
    ''' </summary>
    Public Function ToStringHTML(ByRef m_objRule As BelvoNor.Engine.Pro.MaintenanceRule) As String
        Try
            Dim strText As String
            strText = ""

            strText += "<center> User Define Maintenance Rule </center>"

            strText += "<br><br><br>"
            strText += "Custome Command  : <span style='color:blue;'>"
            ' When the command is on, the line reads Enabled and a second line carries the T-SQL
            ' text or the command-line value. When the command is off, the closing span after this
            ' block ends the empty value.
            If chkCommand.Checked Then
                strText += "Enabled"
                If radTsql.Checked Then
                    strText += "</span><br>"
                    strText += "Custome Command  : <span style='color:blue;'>"
                    strText += txtTsql.Text

                    strText += "</span><br>"
                End If
                If radCommandLine.Checked Then
                    strText += "</span><br>"
                    strText += "Command Value: <span style='color:blue;'>"
                    strText += txtCommandLine.Text
                    strText += "</span><br>"
                End If
            End If
            strText += "</span><br>"

            strText += "Rule Name : <span style='color:blue;'>"
            If RuleName = "" Then
                strText += "No rule name"
                strText += "</span><br>"
            Else
                strText += RuleName
                strText += "</span><br>"
            End If

            strText += "Copy Location : <span style='color:blue;'>"
            ' Goes by the text box alone: any non-empty text is shown, whichever location radio is
            ' selected.
            If txtManualLocation.Text = "" Then
                strText += "Default server location"
                strText += "</span><br>"
            Else
                strText += txtManualLocation.Text
                strText += "</span><br>"
            End If

            strText += "Schedule : <span style='color:blue;'>"
            If txtSchedule.Text = "" Then
                strText += "No Schedule"
                strText += "</span><br><br>"
            Else
                strText += txtSchedule.Text
                strText += "</span><br><br>"
            End If

            ' The File Path heading appears only when at least one path exists; each path then
            ' adds three lines.
            If UserPaths.Count > 0 Then
                strText += "<center>File Path : <span style='color:blue;'></center>"
                strText += "</span><br><br>"
            End If
            Dim pth As UserPath
            For Each pth In CType(UserPaths, System.Collections.IEnumerable)
                strText += "User Path Description : <span style='color:blue;'>"
                strText += pth.Description
                strText += "</span><br>"
                strText += "User Path Type : <span style='color:blue;'>"
                ' Path types other than Manual and Selected print an empty value.
                Select Case pth.Type
                    Case BelvoNor.Engine.Pro.RulePath.PathTypeEnum.Manual
                        strText += "MANUAL"

                    Case BelvoNor.Engine.Pro.RulePath.PathTypeEnum.Selected
                        strText += "SELECTED"

                End Select

                strText += "</span><br>"
                strText += "User Path Value: <span style='color:blue;'>"
                strText += pth.Value
                strText += "</span><br><br>"

            Next


            Return strText
        Catch ex As Exception

            Return ""
        End Try


    End Function
#End Region

    ''' <summary>
    ''' Runs on most edits across all pages. It first resets all seven page markers to their default
    ''' colour, then each Valid check recolours its own page when it fails. The checks are joined
    ''' with And, which evaluates every operand, so every failing page is marked. For example, a
    ''' blank rule name and a blank manual location mark both TabRuleName and Location and disable
    ''' btnFinish.
    ''' </summary>
    Private Sub ValidAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCommandLine.TextChanged, txtTsql.TextChanged, _
        radCommandLine.CheckedChanged, chkCommand.CheckedChanged, txtManualLocation.TextChanged, radManualLocation.CheckedChanged, _
        txtCommandLineFailed.TextChanged, txtTsqlFailed.TextChanged, chkCommandFailed.CheckedChanged, radTsqlFailed.CheckedChanged, _
        txtCommandLineSuccess.TextChanged, txtTsqlSuccess.TextChanged, chkCommandSuccess.CheckedChanged, radTsqlSuccess.CheckedChanged, _
        txtRuleName.TextChanged
        ChangeToolStripColorToDefualt("custcommand")
        ChangeToolStripColorToDefualt("externalfiles")
        ChangeToolStripColorToDefualt("Location")
        ChangeToolStripColorToDefualt("ruleFailed")
        ChangeToolStripColorToDefualt("ruleSucceeded")
        ChangeToolStripColorToDefualt("TabRuleName")
        ChangeToolStripColorToDefualt("TabSummary")
        btnFinish.Enabled = True
        ' Layout is suspended while the markers change and the checks run.
        Me.SuspendLayout()
        If ValidCustomeCommand() And ValidRuleName() And ValidManualLocation() And ValidUserScriptFailed() And ValidUserScriptSuccess() Then
            btnFinish.Enabled = True
        Else
            btnFinish.Enabled = False
        End If
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Compares the raw text, so text made only of spaces passes here, though ValidateControls
    ''' treats it as empty. An exception is caught and the function ends without a Return, which
    ''' gives the Boolean default, False.
    ''' </summary>
    Private Function ValidCustomeCommand() As Boolean
        Try
            If Me.chkCommand.Checked Then
                If Me.radCommandLine.Checked Then
                    If Me.txtCommandLine.Text = "" Then
                        ChangeToolStripColor("custcommand")
                        Return False
                    End If
                End If

                If Me.radTsql.Checked Then
                    If Me.txtTsql.Text = "" Then
                        ChangeToolStripColor("custcommand")
                        Return False
                    End If
                End If
            End If
            Return True
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Only the name is checked; the suffix plays no part in btnFinish.
    ''' </summary>
    Public Function ValidRuleName() As Boolean
        If Trim(txtRuleName.Text) = "" Then
            ChangeToolStripColor("TabRuleName")
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' With the failed command on, the box for the selected mode must hold non-blank text. The Else
    ''' branch covers both the command-line radio and the case where neither radio is checked.
    ''' </summary>
    Public Function ValidUserScriptFailed() As Boolean
        If chkCommandFailed.Checked Then
            If radTsqlFailed.Checked Then
                If Trim(txtTsqlFailed.Text) = "" Then
                    ChangeToolStripColor("ruleFailed")
                    Return False
                End If
            Else
                If Trim(txtCommandLineFailed.Text) = "" Then
                    ChangeToolStripColor("ruleFailed")
                    Return False
                End If
            End If
            Return True
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' The same rule as ValidUserScriptFailed, applied to the succeeded command.
    ''' </summary>
    Public Function ValidUserScriptSuccess() As Boolean
        If chkCommandSuccess.Checked Then
            If radTsqlSuccess.Checked Then
                If Trim(txtTsqlSuccess.Text) = "" Then
                    ChangeToolStripColor("ruleSucceeded")
                    Return False
                End If
            Else
                If Trim(txtCommandLineSuccess.Text) = "" Then
                    ChangeToolStripColor("ruleSucceeded")
                    Return False
                End If
            End If
            Return True
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Blank manual text fails only while the manual radio is selected.
    ''' </summary>
    Public Function ValidManualLocation() As Boolean
        If radManualLocation.Checked And Trim(txtManualLocation.Text) = "" Then
            ChangeToolStripColor("Location")
            Return False
        End If
        Return True
    End Function

#Region " schedulegroup "
    ''' <summary>
    ''' Both accessors create the shared frmSchedule on first use, so the schedule lives in that
    ''' dialog instance. The setter reads value.Description, so value must not be Nothing, and it
    ''' keeps txtSchedule in step.
    ''' </summary>
    Public Property Schedule() As BelvoNor.Engine.Base.SqlJobSchedule
        Get
            If Me.m_objSchedule Is Nothing Then Me.m_objSchedule = New frmSchedule

            Return Me.m_objSchedule.Schedule
        End Get
        Set(ByVal value As BelvoNor.Engine.Base.SqlJobSchedule)
            If Me.m_objSchedule Is Nothing Then Me.m_objSchedule = New frmSchedule
            Me.m_objSchedule.Schedule = value
            Me.txtSchedule.Text = value.Description

        End Set
    End Property

    ''' <summary>
    ''' Blank schedule text disables btnNext.
    ''' </summary>
    Private Sub txtSchedule_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Trim(Me.txtSchedule.Text) = "" Then
            Me.btnNext.Enabled = False
        Else
            Me.btnNext.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps as btnScheduleChange_Click_1.
    ''' </summary>
    Private Sub btnScheduleChange_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Me.m_objSchedule Is Nothing Then Me.m_objSchedule = New frmSchedule
            If Me.m_objSchedule.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Me.txtSchedule.Text = Me.m_objSchedule.Schedule.Description
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

#End Region

#Region " Properties "
    ''' <summary>
    ''' Set only when the constructor receives a rule; HasRuleObject and the summary tab read it.
    ''' </summary>
    Private m_objRule As BelvoNor.Engine.Pro.MaintenanceRule
    ''' <summary>
    ''' Created lazily by UserPaths, or filled by the constructor from the rule's paths.
    ''' </summary>
    Private m_colPaths As UserPathCollection
    ''' <summary>
    ''' One frmSchedule is reused for the whole form, so repeated Change clicks edit the same
    ''' schedule.
    ''' </summary>
    Private m_objSchedule As frmSchedule
    ''' <summary>
    ''' Base values are fixed in the constructor and exposed through the Base properties.
    ''' </summary>
    Private m_strBaseName As String
    Private m_strBaseSuffix As String
    Private m_strBaseDescription As String

    ''' <summary>
    ''' Set by the constructor for an existing rule and read by the Load handler.
    ''' </summary>
    Private m_bolEditMode As Boolean = False
    Private Property EditMode() As Boolean
        Get
            Return m_bolEditMode
        End Get
        Set(ByVal value As Boolean)
            m_bolEditMode = value
        End Set
    End Property


    Private ReadOnly Property Rule() As BelvoNor.Engine.Pro.MaintenanceRule
        Get
            Return m_objRule
        End Get
    End Property

    ''' <summary>
    ''' Returns CmdExec only when radCommandLine is checked; otherwise TSQL, even with the command
    ''' switched off.
    ''' </summary>
    Public ReadOnly Property ActionType() As _
 BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum
        Get
            If Me.radCommandLine.Checked Then
                Return Engine.Base.SqlJobStep.StepSubSystemEnum.CmdExec
            Else
                Return Engine.Base.SqlJobStep.StepSubSystemEnum.TSQL

            End If
        End Get
    End Property
    ''' <summary>
    ''' Empty when chkCommand is off; otherwise the trimmed text for the mode given by ActionType.
    ''' For example, chkCommand on, radCommandLine checked and " run.bat " give "run.bat".
    ''' </summary>
    Public ReadOnly Property ActionCommand() As String
        Get
            If Me.chkCommand.Checked Then
                If Me.ActionType = Engine.Base.SqlJobStep.StepSubSystemEnum.TSQL Then
                    Return Trim(Me.txtTsql.Text)

                Else
                    Return Trim(Me.txtCommandLine.Text)

                End If

            Else
                Return ""

            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns "TSQL" or "CmdExec" only when a custom command is on and its trimmed text is not
    ''' empty. With the example above it gives "CmdExec"; with an empty command it gives "".
    ''' </summary>
    Public ReadOnly Property VarSuffix() As String
        Get
            If Me.chkCommand.Checked Then
                If Me.ActionType = Engine.Base.SqlJobStep.StepSubSystemEnum.TSQL Then
                    If ActionCommand = "" Then
                        Return ""
                    Else
                        Return "TSQL"
                    End If
                Else
                    If ActionCommand = "" Then
                        Return ""
                    Else
                        Return "CmdExec"
                    End If
                End If
            Else
                Return ""

            End If
        End Get
    End Property

    ''' <summary>
    ''' Follows exactly the same cases and returns the same values as VarSuffix.
    ''' </summary>
    Public ReadOnly Property VarName() As String
        Get
            If Me.chkCommand.Checked Then
                If Me.ActionType = Engine.Base.SqlJobStep.StepSubSystemEnum.TSQL Then
                    If ActionCommand = "" Then
                        Return ""
                    Else
                        Return "TSQL"
                    End If
                Else
                    If ActionCommand = "" Then
                        Return ""
                    Else
                        Return "CmdExec"
                    End If
                End If

            Else
                Return ""

            End If
        End Get
    End Property

    ''' <summary>
    ''' The same cases as VarSuffix, returning the readable labels "TSQL Script" and "Command Line".
    ''' </summary>
    Public ReadOnly Property VarDescription() As String
        Get
            If Me.chkCommand.Checked Then
                If Me.ActionType = Engine.Base.SqlJobStep.StepSubSystemEnum.TSQL Then
                    If ActionCommand = "" Then
                        Return ""
                    Else
                        Return ("TSQL Script")
                    End If
                Else
                    If ActionCommand = "" Then
                        Return ""
                    Else
                        Return ("Command Line")
                    End If
                End If
            Else
                Return ""

            End If
        End Get
    End Property
#End Region

    ''' <summary>
    ''' The constructor has already set EditMode, so an existing rule opens with all tabs enabled.
    ''' </summary>
    Private Sub ezsmMaintenaceRule_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If EditMode Then EnableAllTabs()
    End Sub

    ''' <summary>
    ''' Shows the explanation of the sequential option while the pointer is over chkSequential;
    ''' MouseLeave clears it.
    ''' </summary>
    Private Sub chkSequential_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSequential.MouseEnter
        lblRemarks.Text = "By checking this option a single job will be created with multiple steps, (sequential running, one after the other) (Single job option reduces server's workload). Unchecking this option will create a job for each database. Multiple jobs reduces overall backup time. "
    End Sub

    Private Sub chkSequential_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSequential.MouseLeave
        lblRemarks.Text = ""
    End Sub

    ''' <summary>
    ''' Opens dlgPath for each selected row, prefilled from its sub-items. On acceptance it updates
    ''' the UserPaths entry found by its description (sub-item 1), and the list is rebuilt after
    ''' each accepted edit.
    ''' </summary>
    Private Sub lstPaths_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstPaths.DoubleClick
        If lstPaths.SelectedItems.Count > 0 Then
            For Each item As ListViewItem In lstPaths.Items
                If item.Selected Then
                    Dim objPath As New dlgPath(item.SubItems(1).Text, item.SubItems(2).Text, item.SubItems(2).Text, item.SubItems(3).Text)
                    objPath.ShowDialog(Me)
                    If Not objPath.Cancelled Then
                        UserPaths.Update(UserPaths.Item(item.SubItems(1).Text), objPath.PathDesc, objPath.PathType, objPath.PathValue)
                        UpdatePathList()
                    End If
                End If
            Next
        End If

    End Sub
End Class
