''' <summary>
''' Wizard dialog that gathers the settings of a custom alert, starting either blank or prefilled
''' from an existing definition, and exposes them through read-only properties that trim text and
''' return neutral values for switched-off options. The constructor fills the severity and
''' applies-to lists, copies the given definition into the controls and into a local parameter
''' dictionary, then syncs the enabled states before it clears the loading flag that keeps
''' ValidateAll silent. Parameters are added, edited and removed through a separate parameter dialog
''' and are listed in a list view by their numeric id. Each edit reruns the four validators, which
''' color the failing tab and disable Finish. Finish also rejects a name already used in the chosen
''' category.
''' </summary>
Public Class ezmsCustomAlertDefinition
    Inherits ezmsWizardDialog

#Region "Variables"
    ''' <summary>
    ''' Stays True for the whole constructor so that the many change events raised while controls
    ''' are filled do not run ValidateAll. Only the Load handler runs the first validation.
    ''' </summary>
    Private m_bolLoading As Boolean = True
    ''' <summary>
    ''' The definition passed to the constructor, or Nothing for a new alert. When it is set, the
    ''' dialog prefills from it, locks applies-to and category, and lets Finish keep its existing
    ''' name.
    ''' </summary>
    Private m_objAlertDefinition As Engine.Pro.CustomAlertDefinition
    ''' <summary>
    ''' Parameters keyed by ParamId. The sorted order lets the add handler take the largest id from
    ''' the last key, and it makes the list view show parameters in id order.
    ''' </summary>
    Private m_dicParams As SortedDictionary(Of Integer, CustomAlertParam)
#End Region

#Region "Properties"
    Private ReadOnly Property AlertDefinition() As Engine.Pro.CustomAlertDefinition
        Get
            Return m_objAlertDefinition
        End Get
    End Property
    Public ReadOnly Property AlertAppliesTo() As Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum
        Get
            ' An empty list falls back to Server. The names are matched as strings because the
            ' combo holds enum names rather than enum values.
            If cmbAppliesTo.Items.Count = 0 Then Return Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Server
            Select Case cmbAppliesTo.SelectedItem.ToString
                Case Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Server.ToString
                    Return Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Server

                Case Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Database.ToString
                    Return Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Database

                Case Else
                    Return Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Server

            End Select
        End Get
    End Property

    ''' <summary>
    ''' The trimmed category text is used both as typed text and as the key into the category
    ''' dictionary in BtnFinish_Click.
    ''' </summary>
    Public ReadOnly Property AlertCategory() As String
        Get
            Return Trim(cmbAlertCategory.Text)
        End Get
    End Property

    Public ReadOnly Property AlertName() As String
        Get
            Return Trim(txtAlertName.Text)
        End Get
    End Property

    Public ReadOnly Property AlertActive() As Boolean
        Get
            Return chkAlertEnabled.Checked
        End Get
    End Property

    Public ReadOnly Property AlertLineText() As String
        Get
            Return Trim(txtAlertLineText.Text)
        End Get
    End Property

    Public ReadOnly Property AlertActiveText() As String
        Get
            Return Trim(txtAlertActiveText.Text)
        End Get
    End Property

    Public ReadOnly Property AlertTimeBased() As Boolean
        Get
            Return chkAlertTimeBased.Checked
        End Get
    End Property

    Public ReadOnly Property AlertTimeBasedDefaultInterval() As Integer
        Get
            ' Returns 0 when the alert is not time based. Otherwise the value is in seconds,
            ' between 10 and 99999 per the designer range, and starts at 180 or at the interval of
            ' the definition passed in.
            If Not AlertTimeBased Then Return 0
            Return CInt(numDefaultTimeInterval.Value)
        End Get
    End Property

    ''' <summary>
    ''' The server choice maps to "master" and the database choice to an empty string.
    ''' LoadAlertSettings maps an empty string back to the database radio for database alerts. If
    ''' neither radio is checked, the result is "master".
    ''' </summary>
    Public ReadOnly Property AlertExecutionContext() As String
        Get
            If radExecutionContextServer.Checked Then Return "master"
            If radExecutionContextDatabase.Checked Then Return ""
            Return "master"
        End Get
    End Property

    ''' <summary>
    ''' Added and Removed are tested first. Any other state, including no radio checked, gives
    ''' Modified.
    ''' </summary>
    Public ReadOnly Property AlertMonitorType() As Engine.Pro.CustomAlertDefinition.AlertMonitorTypeEnum
        Get
            If radMonitorAdded.Checked Then Return Engine.Pro.CustomAlertDefinition.AlertMonitorTypeEnum.Added
            If radMonitorRemoved.Checked Then Return Engine.Pro.CustomAlertDefinition.AlertMonitorTypeEnum.Removed
            Return Engine.Pro.CustomAlertDefinition.AlertMonitorTypeEnum.Modified
        End Get
    End Property

    ''' <summary>
    ''' Returns "" unless the monitor type is Modified, so stale text left in the disabled box is
    ''' not passed on.
    ''' </summary>
    Public ReadOnly Property AlertMonitorModifiedField() As String
        Get
            If AlertMonitorType <> Engine.Pro.CustomAlertDefinition.AlertMonitorTypeEnum.Modified Then Return ""
            Return Trim(txtMonitorModifiedField.Text)
        End Get
    End Property

    Public ReadOnly Property AlertPreliminaryQuery() As String
        Get
            Return Trim(txtPreliminaryQuery.Text)
        End Get
    End Property

    Public ReadOnly Property AlertBaseQuery() As String
        Get
            Return Trim(txtAlertQuery.Text)
        End Get
    End Property

    Public ReadOnly Property AlertExecuteAction() As Boolean
        Get
            Return chkExecuteAction.Checked
        End Get
    End Property

    ''' <summary>
    ''' Returns "" when the action is off, even if the box still holds text from before. Callers
    ''' should test AlertActionQuery, not the raw box.
    ''' </summary>
    Public ReadOnly Property AlertActionQuery() As String
        Get
            If AlertExecuteAction Then
                Return Trim(txtActionQuery.Text)
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property AlertUseForDefault() As Boolean
        Get
            Return chkNotificationDefaults.Checked
        End Get
    End Property

    ''' <summary>
    ''' Any failure while reading the selection, such as no item being selected, falls back to
    ''' Information, as does any unknown name.
    ''' </summary>
    Public ReadOnly Property AlertDefaultSeverity() As Engine.Pro.Alert.AlertSeverityEnum
        Get
            Try
                Select Case cmbDefaultSeverity.SelectedItem.ToString
                    Case Engine.Pro.Alert.AlertSeverityEnum.Information.ToString
                        Return Engine.Pro.Alert.AlertSeverityEnum.Information
                    Case Engine.Pro.Alert.AlertSeverityEnum.Warning.ToString
                        Return Engine.Pro.Alert.AlertSeverityEnum.Warning
                    Case Engine.Pro.Alert.AlertSeverityEnum.Error.ToString
                        Return Engine.Pro.Alert.AlertSeverityEnum.Error
                    Case Else
                        Return Engine.Pro.Alert.AlertSeverityEnum.Information
                End Select
            Catch ex As Exception
                Return Engine.Pro.Alert.AlertSeverityEnum.Information
            End Try

        End Get
    End Property

    Public ReadOnly Property AutoDismissAlert() As Boolean
        Get
            Return chkAutoDismissAlert.Checked
        End Get
    End Property

    ''' <summary>
    ''' Created on first use, so the properties and handlers never see Nothing.
    ''' </summary>
    Public ReadOnly Property AlertParams() As SortedDictionary(Of Integer, CustomAlertParam)
        Get
            If m_dicParams Is Nothing Then m_dicParams = New SortedDictionary(Of Integer, CustomAlertParam)
            Return m_dicParams
        End Get
    End Property
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Order matters. The applies-to list must exist before LoadAlertSettings selects the
    ''' definition's value, because that selection fires the change handler that reloads categories,
    ''' and the category lookup depends on that list.
    ''' </summary>
    Public Sub New(Optional ByVal objAlertDefinition As Engine.Pro.CustomAlertDefinition = Nothing)

        ' This call is required by the designer.
        InitializeComponent()

        m_objAlertDefinition = objAlertDefinition

        PopulateDefaultSeverityList()
        PopulateAppliesToList()

        LoadAlertSettings()
        RefreshParamList()

        ' These handlers are called directly because setting Checked to the value it already has
        ' raises no CheckedChanged event. Without these calls, the related controls could keep
        ' designer enabled states that do not match the boxes.
        radMonitor_CheckedChanged(Me, Nothing)
        chkAlertTimeBased_CheckedChanged(Me, Nothing)
        chkExecuteAction_CheckedChanged(Me, Nothing)
        chkNotificationDefaults_CheckedChanged(Me, Nothing)
        m_bolLoading = False
    End Sub
    Private Sub PopulateDefaultSeverityList()
        Try

            cmbDefaultSeverity.Items.Clear()
            cmbDefaultSeverity.Items.Add(Engine.Pro.Alert.AlertSeverityEnum.Information.ToString)
            cmbDefaultSeverity.Items.Add(Engine.Pro.Alert.AlertSeverityEnum.Warning.ToString)
            cmbDefaultSeverity.Items.Add(Engine.Pro.Alert.AlertSeverityEnum.Error.ToString)
            ' Information is the preselected severity for a new alert. LoadAlertSettings replaces
            ' it with the definition's severity when one is given.
            cmbDefaultSeverity.SelectedItem = Engine.Pro.Alert.AlertSeverityEnum.Information.ToString

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Copies every field of the given definition into the controls. Any exception stops the copy
    ''' at that point, silently, and leaves the remaining controls as they were.
    ''' </summary>
    Private Sub LoadAlertSettings()
        Try
            'If Cloning, set appropriate values
            If Not AlertDefinition Is Nothing Then

                ' This is set before the category so that the category list is rebuilt for this
                ' alert's applies-to first. Only then can the Contains check find the category.
                cmbAppliesTo.SelectedItem = AlertDefinition.AppliesTo.ToString
                If cmbAlertCategory.Items.Contains(AlertDefinition.Category) Then
                    cmbAlertCategory.SelectedItem = AlertDefinition.Category
                Else

                    ' A category that is not in the list is still shown by setting the combo text,
                    ' so ValidateGeneralSettings sees a non-empty category.
                    cmbAlertCategory.Text = AlertDefinition.Category
                End If

                txtAlertName.Text = AlertDefinition.Name
                chkAlertEnabled.Checked = AlertDefinition.Active
                txtAlertLineText.Text = AlertDefinition.LineText
                txtAlertActiveText.Text = AlertDefinition.ActiveMessage


                ' New CustomAlertParam objects are built from the definition's parameters. Edits
                ' in this dialog therefore change only the local dictionary.
                AlertParams.Clear()
                For Each objParams As Engine.Pro.CustomAlertParameter In AlertDefinition.Params.Values


                    AlertParams.Add(objParams.ParamId, New CustomAlertParam(objParams.ParamId, objParams.ControlWidth, _
                                                                             objParams.ControlType, objParams.TextBefore, _
                                                                             objParams.TextAfter, objParams.ListSource, _
                                                                             objParams.ListData, objParams.ListDefaultValue, _
                                                                             objParams.NumericMin, objParams.NumericMax, _
                                                                             objParams.NumericDefaultValue, objParams.TextDefaultValue, objParams.DefaultValueSelected))


                Next

                chkAlertTimeBased.Checked = AlertDefinition.MonitorTimeBased
                ' A definition that is not time based leaves the designer's starting interval in
                ' the control.
                If AlertDefinition.MonitorTimeBased Then numDefaultTimeInterval.Value = AlertDefinition.MonitorTimeBasedDefaultInterval

                ' A server alert is always loaded with server context. A database alert uses
                ' database context only when its stored context is empty, matching
                ' AlertExecutionContext.
                If AlertDefinition.AppliesTo = Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Database Then
                    If AlertDefinition.ExecutionContext = "" Then
                        radExecutionContextDatabase.Checked = True
                    Else
                        radExecutionContextServer.Checked = True
                    End If
                Else
                    radExecutionContextServer.Checked = True
                End If

                ' The modified-field text is kept only for Modified, so switching to another type
                ' shows an empty box.
                Select Case AlertDefinition.MonitorType
                    Case Engine.Pro.CustomAlertDefinition.AlertMonitorTypeEnum.Added
                        radMonitorAdded.Checked = True
                        txtMonitorModifiedField.Text = ""
                    Case Engine.Pro.CustomAlertDefinition.AlertMonitorTypeEnum.Removed
                        radMonitorRemoved.Checked = True
                        txtMonitorModifiedField.Text = ""
                    Case Engine.Pro.CustomAlertDefinition.AlertMonitorTypeEnum.Modified
                        radMonitorModified.Checked = True
                        txtMonitorModifiedField.Text = AlertDefinition.MonitorModifiedField
                End Select

                txtPreliminaryQuery.Text = AlertDefinition.PreliminaryQuery
                txtAlertQuery.Text = AlertDefinition.BaseQuery
                chkExecuteAction.Checked = AlertDefinition.ExecuteAction
                If AlertDefinition.ExecuteAction Then
                    txtActionQuery.Text = AlertDefinition.ActionQuery
                Else
                    txtActionQuery.Text = ""
                End If
                chkNotificationDefaults.Checked = AlertDefinition.UseForDefault
                cmbDefaultSeverity.SelectedItem = AlertDefinition.DefaultSeverity.ToString
                chkAutoDismissAlert.Checked = AlertDefinition.AutoDismissAlert

                ' Applies-to and category identify where the existing alert is stored, so they are
                ' locked. A new alert keeps both editable.
                cmbAppliesTo.Enabled = False
                cmbAlertCategory.Enabled = False

            Else

                cmbAppliesTo.Enabled = True
                cmbAlertCategory.Enabled = True

            End If


        Catch ex As Exception

        End Try
        
    End Sub
    Private Sub PopulateAppliesToList()
        Try
            cmbAppliesTo.Items.Clear()
            cmbAppliesTo.Items.Add(Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Server.ToString)
            cmbAppliesTo.Items.Add(Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Database.ToString)

            ' Selecting index 0 fires cmbAppliesTo_SelectedIndexChanged, which fills the category
            ' list for Server and forces server context.
            If cmbAppliesTo.Items.Count > 0 Then cmbAppliesTo.SelectedIndex = 0

        Catch ex As Exception

        End Try

    End Sub
    Private Sub RefreshCategoriesList()
        Try
            cmbAlertCategory.Items.Clear()
            ' The category names come from the categories under the current AlertAppliesTo, so
            ' this must run after the applies-to selection changes. Categories under the other
            ' applies-to value do not appear.
            For Each objDefinition As Engine.Pro.CustomAlertDefinitionCategory In EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(AlertAppliesTo).Values
                cmbAlertCategory.Items.Add(objDefinition.Name)
            Next

        Catch ex As Exception

        End Try

    End Sub
    Private Sub cmbAppliesTo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAppliesTo.SelectedIndexChanged
        Try

            RefreshCategoriesList()

            ' A server alert cannot run in a database context, so the context is forced to server
            ' and the database radio is disabled. Choosing Database only enables that radio and
            ' leaves the current context checked.
            If cmbAppliesTo.SelectedItem.ToString = Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.Server.ToString Then
                radExecutionContextServer.Checked = True
                radExecutionContextDatabase.Enabled = False
            Else
                radExecutionContextDatabase.Enabled = True
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub btnAddParam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddParam.Click
        Try
            ' The limit message is shown by the Catch below, so the dialog opens only while fewer
            ' than 8 parameters exist.
            If AlertParams.Count >= 8 Then Throw New Exception("You may only add up to 8 parameters per alert")

            ' The new id is one past the largest; with 1 and 3 left after a removal it gets 4.
            Dim objAlertParam As New CustomAlertParam(AlertParams.Keys.LastOrDefault() + 1, 80, Engine.Pro.CustomAlertParameter.AlertParamControlTypeEnum.TEXTUAL, "", "", Engine.Pro.CustomAlertParameter.AlertParamListSourceEnum.Manual, "", "", 0, 0, 0, "", "")
            Dim frmParam As New ezmsCustomAlertParamDefinition(objAlertParam)

            ' The parameter is stored only on OK, under the id the parameter dialog returns, so a
            ' cancelled dialog leaves the dictionary unchanged.
            If frmParam.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                AlertParams.Add(frmParam.CustomAlertParam.ParamId, frmParam.CustomAlertParam)
                RefreshParamList()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnRemoveParam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveParam.Click
        Try
            If lstParams.SelectedItems.Count = 0 Then Throw New Exception("Please select a parameter to remove")

            Dim objResult As DialogResult = MsgBox("Are you sure you wish to remove the selected parameters from this alert?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
            If objResult = DialogResult.Yes Then
                ' The dictionary is changed while the list view's selection is enumerated. This
                ' works because the list view is not rebuilt until RefreshParamList runs after the
                ' loop.
                For Each objItems As ListViewItem In lstParams.SelectedItems
                    ' Sub-item 1 holds the id text, because sub-item 0 is the item's own empty
                    ' text. The string key relies on VB's implicit conversion to Integer.
                    If AlertParams.ContainsKey(objItems.SubItems.Item(1).Text) = True Then
                        AlertParams.Remove(objItems.SubItems.Item(1).Text)
                    End If
                Next
                RefreshParamList()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub RefreshParamList()
        Try
            lstParams.SuspendLayout()
            lstParams.Items.Clear()
            Dim objItem As ListViewItem = Nothing

            ' Each row is an empty first column, then id, name and control type. The remove and
            ' edit handlers read the id back from sub-item 1.
            For Each objParam As CustomAlertParam In AlertParams.Values
                objItem = New ListViewItem
                objItem.SubItems.Add(objParam.ParamId.ToString)
                objItem.SubItems.Add(objParam.ParamName)
                objItem.SubItems.Add(objParam.ControlType.ToString)
                lstParams.Items.Add(objItem)
            Next

        Catch ex As Exception

        Finally
            ' This is in Finally so that layout resumes even when building a row fails.
            lstParams.ResumeLayout()
        End Try
    End Sub

    Private Sub radMonitor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMonitorModified.CheckedChanged, radMonitorRemoved.CheckedChanged, radMonitorAdded.CheckedChanged
        ' Only the Modified type uses a field name, so the title and box are enabled just for it.
        lblMoitorModifiedFieldTitle.Enabled = radMonitorModified.Checked
        txtMonitorModifiedField.Enabled = radMonitorModified.Checked
    End Sub
    Private Sub lstParams_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstParams.DoubleClick
        Try
            If lstParams.SelectedItems.Count <> 1 Then Throw New Exception("Please select a single parameter to edit")
            ' Checked before lookup so that a row whose id is not in the dictionary gives a clear
            ' message instead of a key error.
            If AlertParams.ContainsKey(lstParams.SelectedItems.Item(0).SubItems.Item(1).Text) = False Then Throw New Exception("Unable to read parameter values")

            ' The dictionary's own object is taken and updated field by field after OK. ParamId is
            ' not copied, so the dictionary key stays valid.
            Dim objAlertParam As CustomAlertParam = AlertParams.Item(lstParams.SelectedItems.Item(0).SubItems.Item(1).Text)
            Dim frmParam As New ezmsCustomAlertParamDefinition(objAlertParam)
            If frmParam.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                objAlertParam.ControlType = frmParam.CustomAlertParam.ControlType
                objAlertParam.ControlWidth = frmParam.CustomAlertParam.ControlWidth
                objAlertParam.DefaultNumericValue = frmParam.CustomAlertParam.DefaultNumericValue
                objAlertParam.DefaultTextValue = frmParam.CustomAlertParam.DefaultTextValue
                objAlertParam.ListData = frmParam.CustomAlertParam.ListData
                objAlertParam.ListDefaultValue = frmParam.CustomAlertParam.ListDefaultValue
                objAlertParam.ListSource = frmParam.CustomAlertParam.ListSource
                objAlertParam.MaximumValue = frmParam.CustomAlertParam.MaximumValue
                objAlertParam.MinimumValue = frmParam.CustomAlertParam.MinimumValue
                objAlertParam.TextAfter = frmParam.CustomAlertParam.TextAfter
                objAlertParam.TextBefore = frmParam.CustomAlertParam.TextBefore
                objAlertParam.DefaultValueSelected = frmParam.CustomAlertParam.DefaultValueSelected
                RefreshParamList()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
#End Region

#Region "Validations"
    ''' <summary>
    ''' The query box raises a separate syntax-change event, and this routes it to the same full
    ''' validation.
    ''' </summary>
    Private Sub ValidateSyntax() Handles txtAlertQuery.SyntaxTextChanged
        ValidateAll(Me, Nothing)
    End Sub
    ''' <summary>
    ''' Finish is first enabled, then each of the four validators that fails disables it and colors
    ''' its tab. Every validator runs, so all failing tabs are marked at once and each passing tab
    ''' is reset to the default color.
    ''' </summary>
    Private Sub ValidateAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAlertQuery.TextChanged, txtAlertName.TextChanged, cmbAlertCategory.TextChanged, cmbAppliesTo.SelectedValueChanged, txtAlertActiveText.TextChanged, txtAlertLineText.TextChanged, txtMonitorModifiedField.TextChanged, radMonitorAdded.CheckedChanged, radMonitorRemoved.CheckedChanged, radMonitorModified.CheckedChanged

        If m_bolLoading = True Then Exit Sub

        Try
            Me.SuspendLayout()
            btnFinish.Enabled = True

            'Validate General Settings
            If ValidateGeneralSettings() = False Then
                btnFinish.Enabled = False
            Else
                ChangeToolStripColorToDefualt("tabGeneralSettings")
            End If

            'Validate Alert Settings
            If ValidateAlertSettings() = False Then
                btnFinish.Enabled = False
            Else
                ChangeToolStripColorToDefualt("tabAlertSettings")
            End If

            'Validate Query Settings
            If ValidateQuerySettings() = False Then
                btnFinish.Enabled = False
            Else
                ChangeToolStripColorToDefualt("tabQuerySettings")
            End If

            If ValidateAlertQuery() = False Then
                btnFinish.Enabled = False
            Else
                ChangeToolStripColorToDefualt("tabAlertQuery")
            End If

        Catch ex As Exception

        Finally
            Me.ResumeLayout()
        End Try

    End Sub
    Private Function ValidateGeneralSettings() As Boolean
        Try
            ' Both category and name are needed. Whitespace-only text counts as empty, the same as
            ' in the trimmed properties.
            If Trim(cmbAlertCategory.Text) = "" Or Trim(txtAlertName.Text) = "" Then
                ChangeToolStripColor("tabGeneralSettings")
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function
    Private Function ValidateAlertSettings() As Boolean
        Try
            If Trim(txtAlertLineText.Text) = "" Or Trim(txtAlertActiveText.Text) = "" Then
                ChangeToolStripColor("tabAlertSettings")
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function
    Private Function ValidateQuerySettings() As Boolean
        Try
            ' A field name is required only for the Modified monitor type. Added and Removed pass
            ' with an empty box.
            If (radMonitorModified.Checked = True) And (Trim(txtMonitorModifiedField.Text) = "") Then
                ChangeToolStripColor("tabQuerySettings")
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function
    Private Function ValidateAlertQuery() As Boolean

        Try
            ' Only the base query is required. The preliminary and action queries may be empty.
            If Trim(txtAlertQuery.Text) = "" Then
                ChangeToolStripColor("tabAlertQuery")
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    Protected Overrides Sub BtnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            ' A name already in the target category is rejected for a new alert. When editing, it
            ' is rejected only if the name was changed. Example: editing alert A and renaming it
            ' to B, where B already exists, fails, while keeping the name A passes.
            If EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(AlertAppliesTo).ContainsKey(AlertCategory) AndAlso EnterpriseModule.Servers.SqlManageServer.SQLManage.AlertSettings.AlertCategories(AlertAppliesTo).Item(AlertCategory).Alerts.ContainsKey(AlertName) Then
                If Not AlertDefinition Is Nothing Then
                    If AlertDefinition.Name <> AlertName Then
                        Throw New Exception("The " & AlertAppliesTo.ToString.ToLower & " alert '" & AlertName & "' already exist in this category, please specify a different name for this alert")
                    End If
                Else
                    Throw New Exception("The " & AlertAppliesTo.ToString.ToLower & " alert '" & AlertName & "' already exist in this category, please specify a different name for this alert")
                End If
            End If

            ' The base finish logic runs only when no exception was thrown above. Otherwise the
            ' message is shown and the dialog stays open.
            MyBase.BtnFinish_Click(sender, e)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub ezmsCustomAlertDefinition_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The first real validation runs here, after the constructor has cleared the loading
            ' flag, so the tabs and Finish reflect the prefilled values when the dialog appears.
            ValidateAll(sender, e)
        Catch ex As Exception
        End Try

    End Sub
#End Region

#Region "Query"
    Private Sub btnTryQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTryQuery.Click
        Try
            ' The untrimmed text is checked here, so a whitespace-only query still opens the
            ' results dialog with a trimmed, empty query.
            If txtAlertQuery.Text.Length = 0 Then Throw New Exception("Invalid TSQL query")

            ' The results dialog gets the trimmed preliminary and base queries, the current local
            ' parameters and the applies-to value, so unsaved edits can be tried.
            Dim frmQueryResults As New ezmsQueryResults(AlertPreliminaryQuery, AlertBaseQuery, AlertParams, AlertAppliesTo)
            frmQueryResults.ShowDialog(Me)
        Catch ex As Exception
            MsgBox("Unable to execute query" & vbCrLf & "(" & ex.Message & ")", MsgBoxStyle.Exclamation)
        End Try

    End Sub

#End Region

#Region "Alert Settings"
    Private Sub chkAlertTimeBased_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAlertTimeBased.CheckedChanged
        ' Disabling the interval does not reset it. AlertTimeBasedDefaultInterval returns 0 while
        ' the box is unchecked.
        lblDefaultTimeIntervalTitle.Enabled = chkAlertTimeBased.Checked
        numDefaultTimeInterval.Enabled = chkAlertTimeBased.Checked
    End Sub

    Private Sub chkExecuteAction_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExecuteAction.CheckedChanged
        ' The action text is kept while disabled. AlertActionQuery returns "" until the box is
        ' checked again.
        lblActionQueryDescription.Enabled = chkExecuteAction.Checked
        txtActionQuery.Enabled = chkExecuteAction.Checked
    End Sub
#End Region

#Region "Notifications Settings"
    Private Sub chkNotificationDefaults_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotificationDefaults.CheckedChanged
        ' Only the enabled state follows the box. AlertDefaultSeverity still returns the selected
        ' severity when defaults are off.
        lblDefaultSeverityTitle.Enabled = chkNotificationDefaults.Checked
        cmbDefaultSeverity.Enabled = chkNotificationDefaults.Checked
    End Sub
#End Region

End Class
