' Wizard dialog that creates or edits a database optimization maintenance rule of one of four
' kinds: reindex, shrink, statistics or integrity check. The constructor either copies an existing
' MaintenanceRule into the page controls or fills new-rule defaults. It then calls the click
' handlers directly so that dependent controls, the chosen type and the generated name and suffix
' all match. Choosing a type runs rad_Click, which sets m_enuOptimizationType, regenerates the
' name, suffix and default schedule in SetSummary, and then shows only that type's option tab in
' InitPages. The public read-only properties read the controls live to expose the result. ValidAll
' and VerifyProcceed keep Finish and Next enabled only while the required text is present.
Imports System.IO

Public Class ezsmOptimizationWizard
    Inherits ezmsWizardDialog

    ''' <summary>
    ''' Selected operation, kept in step with the four operation radios by rad_Click and read by
    ''' InitPages, SetSummary and ToStringHTML. Until rad_Click first runs it holds 0, which is
    ''' REINDEX.
    ''' </summary>
    Private m_enuOptimizationType As OptimizationTypeEnum
    ''' <summary>
    ''' Rule being edited, or Nothing for a new rule; HasRuleObject tests this field so that
    ''' SetSummary can switch between edit and create behaviour.
    ''' </summary>
    Private m_objRule As BelvoNor.Engine.Pro.MaintenanceRule
    ''' <summary>
    ''' Schedule editor form whose Schedule property holds the rule's job schedule. The constructor
    ''' sets it only in some cases; otherwise the Schedule getter or btnScheduleChange_Click creates
    ''' it on first use.
    ''' </summary>
    Private m_objSchedule As frmSchedule
    ''' <summary>
    ''' Name, suffix and description captured once in the constructor and not changed afterwards;
    ''' when editing, SetSummary uses the base name as the key to find the stored rule.
    ''' </summary>
    Private m_strBaseName As String
    Private m_strBaseSuffix As String
    Private m_strBaseDescription As String
    ''' <summary>
    ''' True only while the constructor runs; it is reset in Finally, so it is False again even when
    ''' loading throws.
    ''' </summary>
    Private m_bolLoading As Boolean

    Public Enum CommandLineTypeEnum
        Failed = 0
        Succeeded = 1
    End Enum

    ''' <summary>
    ''' The member names equal the StrParam1 strings the constructor matches and the labels
    ''' ToStringHTML prints.
    ''' </summary>
    Public Enum OptimizationTypeEnum
        REINDEX = 0
        SHRINK = 1
        STATISTICS = 2
        INTEGRITY = 3
    End Enum

#Region "Constructors"

    ''' <summary>
    ''' A non-null objRule means edit: its stored settings are copied onto every page and the name
    ''' box becomes read-only. Otherwise new-rule defaults are set, and objSchedule, when given,
    ''' seeds the schedule form. strBaseName, strBaseSuffix and strBaseDesc are used only on the
    ''' new-rule path; an edit takes these values from the rule itself.
    ''' </summary>
    Public Sub New(ByVal enuCommandLineType As CommandLineTypeEnum, Optional ByRef objRule As BelvoNor.Engine.Pro.MaintenanceRule = Nothing, Optional ByVal objSchedule As BelvoNor.Engine.Base.SqlJobSchedule = Nothing, Optional ByVal strBaseName As String = "", Optional ByVal strBaseSuffix As String = "", Optional ByVal strBaseDesc As String = "")
        ' This call is required by the Windows Form Designer.
        m_bolLoading = True
        InitializeComponent()
        btnNext.Enabled = True
        Try
            ' Add any initialization after the InitializeComponent() call
            If objRule IsNot Nothing Then
                'PREVIOUS RULE ASSIGN
                m_objRule = objRule

                'SELECT OPERATION PAGE -----------------------------------

                Select Case Rule.Action.StrParam1
                    ' A StrParam1 that matches none of these strings leaves every operation radio
                    ' unchecked, so rad_Click later leaves the type at REINDEX (0).
                    Case "REINDEX"
                        Me.radReindex.Checked = True
                    Case "SHRINK"
                        Me.radShrink.Checked = True
                    Case "STATISTICS"
                        Me.radStatistics.Checked = True
                    Case "INTEGRITY"
                        Me.radIntegrityCheck.Checked = True
                End Select

                'TAB SCHEDULE ---------------------------------------------

                m_objSchedule = New frmSchedule
                ' An edit hands the schedule form the rule's own schedule; SetSummary only assigns
                ' default schedules when no stored rule is found, so this schedule survives.
                m_objSchedule.Schedule = Rule.Schedule

                'SHRINK PAGE --------------------------------------------

                Me.chkDatabase.Checked = Rule.ActionShrink.ShrinkDatabase
                Me.chkLog.Checked = objRule.ActionShrink.ShrinkLog

                ' A stored size of 0 means no target was set, so the new-rule defaults are used
                ' instead: 20 for the database (shown as percent free space in the summary) and 2
                ' for the log (shown in MB).
                If Rule.ActionShrink.DesiredDatabaseSize = 0 Then
                    Me.numDatabaseSize.Value = 20
                Else
                    Me.numDatabaseSize.Value = Rule.ActionShrink.DesiredDatabaseSize
                End If

                If Rule.ActionShrink.DesiredLogSize = 0 Then
                    Me.numLogSize.Value = 2
                Else
                    Me.numLogSize.Value = Rule.ActionShrink.DesiredLogSize
                End If

                'INTEGRITY PAGE -------------------------------------------

                Me.chkIndexes.Checked = Rule.ActionIntegrity.WithIndex
                ' A repair type outside these three leaves the designer's radio choice in place;
                ' RepairType reads back REPAIR_ALLOW_DATA_LOSS whenever neither fast nor rebuild
                ' is checked.
                Select Case Rule.ActionIntegrity.RepairType
                    Case BelvoNor.Engine.BASE.DatabaseBASE.IntegrityRepairType.REPAIR_FAST
                        Me.radRepairFast.Checked = True
                    Case BelvoNor.Engine.BASE.DatabaseBASE.IntegrityRepairType.REPAIR_REBUILD
                        Me.radRepairRebuild.Checked = True
                    Case BelvoNor.Engine.BASE.DatabaseBASE.IntegrityRepairType.REPAIR_ALLOW_DATA_LOSS
                        Me.radRepairDataLoss.Checked = True
                End Select

                'REINDEX PAGE --------------------------------------------------

                If Rule.ActionReindex.Rebuild Then
                    ' The fill factor is restored only for rebuild rules. A defrag rule keeps the
                    ' designer's fill-factor controls, which RebuildFillFactor ignores because it
                    ' returns 0 for defrag.
                    Me.radRebuild.Checked = True
                    If Rule.ActionReindex.RebuildOriginalFillFactor Then
                        Me.radFillOriginal.Checked = True
                    Else
                        Me.radFillSpecific.Checked = True
                        Me.numFillFactor.Value = Rule.ActionReindex.RebuildFillFactor
                    End If
                Else
                    Me.radDefrag.Checked = True
                End If

                Me.numScanDensity.Value = Rule.ActionReindex.ScanDensityMargin
                Me.chkSimpleRecovery.Checked = Rule.ActionReindex.UseSimpleRecovery
                Me.chkImmediateShrink.Checked = Rule.ActionReindex.ImmediateShrinkWhenFinished

                'FINISH PAGE

                'STRINGS
                Me.m_strBaseName = Rule.Name
                Me.m_strBaseSuffix = Rule.RuleSuffix
                Me.m_strBaseDescription = Rule.Description

                ' The Finish page starts from the stored name and suffix, and the name box is made
                ' read-only so the edited rule keeps its stored name.
                Me.RuleName = Rule.Name
                Me.RuleSuffix = Rule.RuleSuffix

                Me.RuleNameReadOnly = True

                Me.SequentialRule = Rule.SequentialRule

                'RULE FAILED
                If m_objRule.FailCommand <> "" Then
                    ' Only a non-empty stored command is loaded; with no command, the failure page
                    ' keeps its designer state. A FailType other than CmdExec or TSQL loads
                    ' nothing.
                    Select Case m_objRule.FailType
                        ' The other kind's radio and text box are turned off first. The check box
                        ' is then set False and then True, so its CheckedChanged fires at least
                        ' once whatever its designer state, which makes Status_Click and ValidAll
                        ' refresh the enabled controls and buttons.
                        Case BelvoNor.Engine.BASE.SqlJobStep.StepSubSystemEnum.CmdExec
                            Me.chkCommandFailed.Checked = False
                            Me.radTsqlFailed.Checked = False
                            Me.txtTsqlFailed.Enabled = False

                            Me.chkCommandFailed.Checked = True
                            Me.radCommandLineFailed.Checked = True
                            Me.txtCommandLineFailed.Enabled = True
                            Me.txtCommandLineFailed.Text = Rule.FailCommand


                        Case BelvoNor.Engine.BASE.SqlJobStep.StepSubSystemEnum.TSQL
                            Me.chkCommandFailed.Checked = False
                            Me.radCommandLineFailed.Checked = False
                            Me.txtCommandLineFailed.Enabled = False

                            Me.chkCommandFailed.Checked = True
                            Me.radTsqlFailed.Checked = True
                            Me.txtTsqlFailed.Enabled = True
                            Me.txtTsqlFailed.Text = Rule.FailCommand

                    End Select

                End If

                'RULE SUCCEEDED
                If m_objRule.SuccessCommand <> "" Then
                    Select Case m_objRule.SuccessType
                        ' Same sequence as for the failure command: the opposite kind is unchecked
                        ' and disabled, then the check box is toggled on so that its
                        ' CheckedChanged handlers refresh the success page.
                        Case BelvoNor.Engine.BASE.SqlJobStep.StepSubSystemEnum.CmdExec
                            Me.chkCommandSuccess.Checked = False
                            Me.radTsqlSuccess.Checked = False
                            Me.txtTsqlSuccess.Enabled = False

                            Me.chkCommandSuccess.Checked = True
                            Me.radCommandLineSuccess.Checked = True
                            Me.txtCommandLineSuccess.Enabled = True
                            Me.txtCommandLineSuccess.Text = Rule.SuccessCommand

                        Case BelvoNor.Engine.BASE.SqlJobStep.StepSubSystemEnum.TSQL
                            Me.chkCommandSuccess.Checked = False
                            Me.radCommandLineSuccess.Checked = False
                            Me.txtCommandLineSuccess.Enabled = False

                            Me.chkCommandSuccess.Checked = True
                            Me.radTsqlSuccess.Checked = True
                            Me.txtTsqlSuccess.Enabled = True
                            Me.txtTsqlSuccess.Text = Rule.SuccessCommand

                    End Select
                End If

            Else
                'THIS IS A NEW RULE CREATION

                If objSchedule IsNot Nothing Then
                    ' For a new rule, a supplied schedule seeds the form. However, rad_Click at
                    ' the end of the constructor calls SetSummary, which replaces it with the
                    ' default schedule for the selected type.
                    Me.m_objSchedule = New frmSchedule
                    Me.m_objSchedule.Schedule = objSchedule
                End If

                'SHRINK PAGE --------------------------------------------
                Me.chkDatabase.Checked = True
                Me.chkLog.Checked = True

                Me.numDatabaseSize.Value = 20
                Me.numLogSize.Value = 2

                'INTEGRITY PAGE -------------------------------------------

                Me.radRepairFast.Checked = True
                Me.chkIndexes.Checked = True

                'REINDEX PAGE --------------------------------------------------

                Me.radFillOriginal.Checked = True
                Me.radDefrag.Checked = True

                Me.numScanDensity.Value = 85
                Me.chkImmediateShrink.Checked = False

                ' The name and suffix boxes start from the supplied base strings, but SetSummary
                ' overwrites both with a generated name when rad_Click runs below.
                Me.m_strBaseName = strBaseName
                Me.m_strBaseSuffix = strBaseSuffix
                Me.m_strBaseDescription = strBaseDesc

                Me.RuleName = strBaseName
                Me.RuleSuffix = strBaseSuffix

                Me.SequentialRule = True

            End If

            ' Reading Schedule here also creates the schedule form when neither branch did.
            ' SetSummary relies on this when it assigns m_objSchedule.Schedule.
            Me.txtSchedule.Text = Me.Schedule.Description

            ' Setting Checked in code does not raise Click, so the Click handlers are called
            ' directly to enable or disable the dependent controls. rad_Click runs last because
            ' SetSummary and InitPages need every page already filled.
            Me.chkDatabase_Click(Me, Nothing)
            Me.chkLog_Click(Me, Nothing)
            Me.radFillOriginal_Click(Me, Nothing)
            Me.radDefrag_Click(Me, Nothing)
            Me.Status_Click(Me, Nothing)
            Me.rad_Click(Me, Nothing)

        Catch ex As Exception
            'WRITE TO EVENT
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            m_bolLoading = False
        End Try
    End Sub

#End Region

#Region "GENERAL INTERFACE"

    ''' <summary>
    ''' Shows the option tab that belongs to the current type and hides the other two. Statistics
    ''' has no options, so all three are hidden in that case. Tabs are addressed by name through the
    ''' base dialog.
    ''' </summary>
    Public Sub InitPages()
        Select Case m_enuOptimizationType
            Case OptimizationTypeEnum.REINDEX
                Me.ShowTab("TabDefrag")
                Me.HideTab("TabIndexes")
                Me.HideTab("TabDataLogSize")
            Case OptimizationTypeEnum.SHRINK
                Me.ShowTab("TabDataLogSize")
                Me.HideTab("TabIndexes")
                Me.HideTab("TabDefrag")
            Case OptimizationTypeEnum.STATISTICS
                Me.HideTab("TabIndexes")
                Me.HideTab("TabDataLogSize")
                Me.HideTab("TabDefrag")
            Case OptimizationTypeEnum.INTEGRITY
                Me.ShowTab("TabIndexes")
                Me.HideTab("TabDataLogSize")
                Me.HideTab("TabDefrag")
        End Select
    End Sub

    ''' <summary>
    ''' Same object as m_objRule; the constructor reads the edited rule's settings through it.
    ''' </summary>
    Private ReadOnly Property Rule() As BelvoNor.Engine.Pro.MaintenanceRule
        Get
            Return m_objRule
        End Get
    End Property

    ReadOnly Property OptimizationType() As OptimizationTypeEnum
        Get
            Return m_enuOptimizationType
        End Get
    End Property

    ''' <summary>
    ''' Shared handler for the four operation radios. The checks are independent: with one radio
    ''' checked the type follows it, and with none checked the previous value stays. SetSummary runs
    ''' before InitPages, and the empty Catch swallows any exception from either.
    ''' </summary>
    Private Sub rad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radStatistics.Click, radShrink.Click, radReindex.Click, radIntegrityCheck.Click
        Try
            If Me.radReindex.Checked Then
                m_enuOptimizationType = OptimizationTypeEnum.REINDEX
            End If

            If Me.radShrink.Checked Then
                m_enuOptimizationType = OptimizationTypeEnum.SHRINK
            End If

            If Me.radStatistics.Checked Then
                m_enuOptimizationType = OptimizationTypeEnum.STATISTICS
            End If

            If Me.radIntegrityCheck.Checked Then
                m_enuOptimizationType = OptimizationTypeEnum.INTEGRITY
            End If

            SetSummary()

            InitPages()
        Catch ex As Exception

        End Try

    End Sub

    '--------------Schedule------------------

    Public Property Schedule() As BelvoNor.Engine.BASE.SqlJobSchedule
        Get
            ' Lazily creates the schedule form so the getter can always read
            ' m_objSchedule.Schedule. The setter has no such guard and requires the form to exist
            ' already.
            If m_objSchedule Is Nothing Then
                m_objSchedule = New frmSchedule
            End If
            Return Me.m_objSchedule.Schedule
        End Get
        Set(ByVal objValue As BelvoNor.Engine.BASE.SqlJobSchedule)
            Me.m_objSchedule.Schedule = objValue
            Me.txtSchedule.Text = objValue.Description
        End Set
    End Property


    ''' <summary>
    ''' FreqType follows the SQL Server Agent frequency codes: 1 once, 4 daily, 8 weekly, 16 and 32
    ''' monthly. Any other code yields an empty string, which SetSummary treats as "append nothing".
    ''' </summary>
    Public ReadOnly Property VarName() As String
        Get
            Select Case Schedule.FreqType
                Case 1 'Occurres once.
                    Return "Once"
                Case 4 'Occurres daily
                    Return "Daily"
                Case 8 'Occurres weekly
                    Return "Weekly"
                Case 16, 32 'Occurres monthly
                    Return "Monthly"
                Case Else
                    Return ""
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Upper-case twin of VarName for the same codes. SetSummary only tests it for being non-empty
    ''' and then appends the timestamp, not this text, to the suffix.
    ''' </summary>
    Public ReadOnly Property VarSuffix() As String
        Get
            Select Case Schedule.FreqType
                Case 1 'Occurres once.
                    Return "ONCE"
                Case 4 'Occurres daily
                    Return "DAILY"
                Case 8 'Occurres weekly
                    Return "WEEKLY"
                Case 16, 32 'Occurres monthly
                    Return "MONTHLY"
                Case Else
                    Return ""
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Sentence form of the frequency, which SetSummary appends to a new rule's description after a
    ''' space.
    ''' </summary>
    Public ReadOnly Property VarDescription() As String
        Get
            Select Case Schedule.FreqType
                Case 1 'Occurres once.
                    Return "Occurs once"
                Case 4 'Occurres daily
                    Return "Occurres daily"
                Case 8 'Occurres weekly
                    Return "Occurres weekly"
                Case 16, 32 'Occurres monthly
                    Return "Occurres monthly"
                Case Else
                    Return ""
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Next stays disabled while the schedule text is blank or only spaces.
    ''' </summary>
    Private Sub txtSchedule_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Trim(Me.txtSchedule.Text) = "" Then
            Me.btnNext.Enabled = False
        Else
            Me.btnNext.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the schedule form modally, creating it first if needed. Only an OK result copies the
    ''' new description into txtSchedule, so Cancel keeps the previous text.
    ''' </summary>
    Private Sub btnScheduleChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScheduleChange.Click
        Try
            If Me.m_objSchedule Is Nothing Then
                Me.m_objSchedule = New frmSchedule
            End If
            If Me.m_objSchedule.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Me.txtSchedule.Text = Me.m_objSchedule.Schedule.Description
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

#Region "OPERATION PAGE"

#End Region

#Region "SHRINK PAGE"

    Public ReadOnly Property ShrinkDatabase() As Boolean
        Get
            Return Me.chkDatabase.Checked
        End Get
    End Property

    Public ReadOnly Property ShrinkLog() As Boolean
        Get
            Return Me.chkLog.Checked
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 when the database file is not being shrunk, which matches the constructor's
    ''' reading of a stored 0 as "no target". The Decimal Value of the numeric box is converted to
    ''' Integer on return.
    ''' </summary>
    Public ReadOnly Property DesiredDatabaseSize() As Integer
        Get
            If ShrinkDatabase Then
                Return Me.numDatabaseSize.Value
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same rule for the log: 0 when the log is not shrunk, otherwise the value in MB.
    ''' </summary>
    Public ReadOnly Property DesiredLogSize() As Integer
        Get
            If ShrinkLog Then
                Return Me.numLogSize.Value
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Next is disabled only when both shrink options are off; checking either one enables it
    ''' again.
    ''' </summary>
    Private Sub chkHandles_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLog.CheckedChanged, chkDatabase.CheckedChanged
        If Not Me.chkDatabase.Checked And Not Me.chkLog.Checked Then
            Me.btnNext.Enabled = False
        Else
            Me.btnNext.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Enables the database size controls only while database shrink is checked. The constructor
    ''' also calls this to match the loaded state.
    ''' </summary>
    Private Sub chkDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDatabase.Click
        Me.lblDatabaseSize.Enabled = Me.chkDatabase.Checked
        Me.numDatabaseSize.Enabled = Me.chkDatabase.Checked
        Me.Label4.Enabled = Me.chkDatabase.Checked
    End Sub

    Private Sub chkLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLog.Click
        Me.lblLogSize.Enabled = Me.chkLog.Checked
        Me.numLogSize.Enabled = Me.chkLog.Checked
        Me.lblMB.Enabled = Me.chkLog.Checked
    End Sub

#End Region

#Region "INTEGRITY PAGE"

    Public ReadOnly Property RepairWithIndex() As Boolean
        Get
            Return Me.chkIndexes.Checked
        End Get
    End Property

    ''' <summary>
    ''' Radios are tested in fast, then rebuild order. Anything else, including no radio checked,
    ''' yields REPAIR_ALLOW_DATA_LOSS.
    ''' </summary>
    Public ReadOnly Property RepairType() As BelvoNor.Engine.BASE.DatabaseBASE.IntegrityRepairType
        Get
            If radRepairFast.Checked Then
                Return BelvoNor.Engine.BASE.DatabaseBASE.IntegrityRepairType.REPAIR_FAST
            ElseIf radRepairRebuild.Checked Then
                Return BelvoNor.Engine.BASE.DatabaseBASE.IntegrityRepairType.REPAIR_REBUILD
            Else
                Return BelvoNor.Engine.BASE.DatabaseBASE.IntegrityRepairType.REPAIR_ALLOW_DATA_LOSS
            End If
        End Get

    End Property

#End Region

#Region "REINDEX PAGE"

    ''' <summary>
    ''' DefragOnly and Rebuild each read one radio, so with neither checked both are False.
    ''' </summary>
    Public ReadOnly Property DefragOnly() As Boolean
        Get
            Return Me.radDefrag.Checked
        End Get
    End Property

    Public ReadOnly Property Rebuild() As Boolean
        Get
            Return Me.radRebuild.Checked
        End Get
    End Property

    ''' <summary>
    ''' True only for a rebuild with the original fill factor. With defrag selected it is False,
    ''' even though radFillOriginal may still be checked from the defaults.
    ''' </summary>
    Public ReadOnly Property RebuildOriginalFillFactor() As Boolean
        Get
            Return (Rebuild AndAlso radFillOriginal.Checked)
        End Get
    End Property

    ''' <summary>
    ''' A result of 0 means no explicit fill factor, both for defrag and for a rebuild with the
    ''' original factor. Example: rebuild with the specific option and the box at 90 returns 90;
    ''' defrag with the box at 90 returns 0.
    ''' </summary>
    Public ReadOnly Property RebuildFillFactor() As Integer
        Get
            If DefragOnly Then
                Return 0
            ElseIf RebuildOriginalFillFactor Then
                Return 0
            Else
                Return Me.numFillFactor.Value
            End If
        End Get
    End Property

    Public ReadOnly Property UseSimpleRecovery() As Boolean
        Get
            Return Me.chkSimpleRecovery.Checked
        End Get
    End Property

    Public ReadOnly Property ScanDensityMargin() As Integer
        Get
            Return Me.numScanDensity.Value
        End Get
    End Property

    Public ReadOnly Property ImmediateShrinkWhenFinished() As Boolean
        Get
            Return chkImmediateShrink.Checked
        End Get
    End Property

    ''' <summary>
    ''' The rebuild settings panel is enabled only while rebuild is chosen. Both radios share this
    ''' logic, so a click on either one refreshes it.
    ''' </summary>
    Private Sub radDefrag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radDefrag.Click
        Me.pnlSettings.Enabled = Me.radRebuild.Checked
    End Sub

    Private Sub radRebuild_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRebuild.Click
        Me.pnlSettings.Enabled = Me.radRebuild.Checked
    End Sub

    ''' <summary>
    ''' The fill-factor box is enabled only for the specific option; both fill radios apply the same
    ''' rule.
    ''' </summary>
    Private Sub radFillOriginal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radFillOriginal.Click
        Me.numFillFactor.Enabled = Me.radFillSpecific.Checked
    End Sub

    Private Sub radFillSpecific_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radFillSpecific.Click
        Me.numFillFactor.Enabled = Me.radFillSpecific.Checked
    End Sub

#End Region

#Region "Finish Page"

    ''' <summary>
    ''' True in edit mode; SetSummary uses it to choose between looking up the stored rule and
    ''' generating a new name.
    ''' </summary>
    Public ReadOnly Property HasRuleObject() As Boolean
        Get
            If Rule Is Nothing Then Return False
            Return True
        End Get
    End Property

    Public Property RuleNameReadOnly() As Boolean
        Get
            Return txtRuleName.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            txtRuleName.ReadOnly = value
        End Set
    End Property

    ''' <summary>
    ''' Base values as given at construction, not the current contents of the name and suffix boxes.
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
    ''' Name and suffix are trimmed on both read and write, so surrounding spaces never leave or
    ''' enter the boxes through these properties.
    ''' </summary>
    Public Property RuleName() As String
        Get
            Return Trim(txtRuleName.Text)
        End Get
        Set(ByVal value As String)
            txtRuleName.Text = Trim(value)
        End Set
    End Property

    Public Property RuleSuffix() As String
        Get
            Return Trim(txtSuffix.Text)
        End Get
        Set(ByVal value As String)
            txtSuffix.Text = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Next stays disabled while either the name or the suffix is blank.
    ''' </summary>
    Private Sub txtRuleName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Trim(Me.txtRuleName.Text) = "" Or Trim(Me.txtSuffix.Text) = "" Then
            Me.btnNext.Enabled = False
        Else
            Me.btnNext.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' On entering an empty suffix box, the trimmed rule name is proposed with spaces turned into
    ''' underscores; for example, "Night Reindex" becomes "Night_Reindex". An existing suffix or an
    ''' empty name leaves the box alone.
    ''' </summary>
    Private Sub txtSuffix_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        If Trim(Me.txtSuffix.Text) = "" AndAlso Trim(Me.txtRuleName.Text) <> "" Then
            'Set Suffix = Name 
            Try
                Me.txtSuffix.Text = Trim(Me.txtRuleName.Text).Replace(" ", "_")
            Catch ex As Exception
                'WRITE TO EVENT
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Try

        End If
    End Sub

    Public Property SequentialRule() As Boolean
        Get
            Return chkSequential.Checked
        End Get
        Set(ByVal value As Boolean)
            chkSequential.Checked = value
        End Set
    End Property


    ''' <summary>
    ''' CmdExec only when the command-line radio is checked; otherwise TSQL, including when neither
    ''' radio is checked. ActionTypeSuccess applies the same rule to the success page.
    ''' </summary>
    Public ReadOnly Property ActionTypeFailed() As BelvoNor.Engine.BASE.SqlJobStep.StepSubSystemEnum
        Get
            If radCommandLineFailed.Checked Then
                Return BelvoNor.Engine.BASE.SqlJobStep.StepSubSystemEnum.CmdExec
            Else
                Return BelvoNor.Engine.BASE.SqlJobStep.StepSubSystemEnum.TSQL
            End If
        End Get
    End Property

    Public ReadOnly Property ActionTypeSuccess() As BelvoNor.Engine.BASE.SqlJobStep.StepSubSystemEnum
        Get
            If radCommandLineSuccess.Checked Then
                Return BelvoNor.Engine.BASE.SqlJobStep.StepSubSystemEnum.CmdExec
            Else
                Return BelvoNor.Engine.BASE.SqlJobStep.StepSubSystemEnum.TSQL
            End If
        End Get
    End Property

    ''' <summary>
    ''' Empty when the failure command is turned off. Otherwise it is the trimmed text of the box
    ''' that matches ActionTypeFailed, so text typed into the other kind's box is ignored.
    ''' </summary>
    Public ReadOnly Property ActionCommandFailed() As String
        Get
            If chkCommandFailed.Checked = False Then
                Return ""
            Else
                If ActionTypeFailed = BelvoNor.Engine.BASE.SqlJobStep.StepSubSystemEnum.TSQL Then
                    Return Trim(Me.txtTsqlFailed.Text)
                Else
                    Return Trim(Me.txtCommandLineFailed.Text)
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same selection as ActionCommandFailed, applied to the success page's check box, radios and
    ''' text boxes.
    ''' </summary>
    Public ReadOnly Property ActionCommandSuccess() As String
        Get
            If chkCommandSuccess.Checked = False Then
                Return ""
            Else
                If ActionTypeSuccess = BelvoNor.Engine.BASE.SqlJobStep.StepSubSystemEnum.TSQL Then
                    Return Trim(Me.txtTsqlSuccess.Text)
                Else
                    Return Trim(Me.txtCommandLineSuccess.Text)
                End If
            End If
        End Get
    End Property


    ''' <summary>
    ''' Gates Next on the failure command only. With that command on, Next needs non-blank text in
    ''' the box of the checked kind; if neither kind is checked, Next keeps its current state. Other
    ''' handlers also write btnNext.Enabled, so its state is whatever ran last.
    ''' </summary>
    Private Sub VerifyProcceed()
        Try

            If chkCommandFailed.Checked Then
                If radCommandLineFailed.Checked Then
                    If (Trim(Me.txtCommandLineFailed.Text) = "") Then
                        Me.btnNext.Enabled = False
                    Else
                        Me.btnNext.Enabled = True
                    End If

                ElseIf radTsqlFailed.Checked Then
                    If (Trim(Me.txtTsqlFailed.Text) = "") Then
                        Me.btnNext.Enabled = False
                    Else
                        Me.btnNext.Enabled = True
                    End If
                End If
            Else
                Me.btnNext.Enabled = True
            End If

        Catch ex As Exception
            'WRITE TO EVENT
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both command pages. The radios follow their check box, and each text box or browse
    ''' button is enabled only when both its check box and its own radio are on. The handler ends
    ''' with VerifyProcceed so that Next reflects the new state.
    ''' </summary>
    Private Sub Status_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCommandFailed.CheckedChanged, radTsqlFailed.Click, radCommandLineFailed.Click, chkCommandSuccess.CheckedChanged, radTsqlSuccess.Click, radCommandLineSuccess.Click
        Try
            Me.radCommandLineFailed.Enabled = chkCommandFailed.Checked
            Me.radTsqlFailed.Enabled = chkCommandFailed.Checked
            Me.txtTsqlFailed.Enabled = radTsqlFailed.Checked And chkCommandFailed.Checked
            Me.txtCommandLineFailed.Enabled = radCommandLineFailed.Checked And chkCommandFailed.Checked

            Me.radCommandLineSuccess.Enabled = chkCommandSuccess.Checked
            Me.radTsqlSuccess.Enabled = chkCommandSuccess.Checked
            Me.txtTsqlSuccess.Enabled = radTsqlSuccess.Checked And chkCommandSuccess.Checked
            Me.txtCommandLineSuccess.Enabled = radCommandLineSuccess.Checked And chkCommandSuccess.Checked

            Me.btnBrowseFailed.Enabled = radCommandLineFailed.Checked And chkCommandFailed.Checked
            Me.btnBrowseSuccess.Enabled = radCommandLineSuccess.Checked And chkCommandSuccess.Checked

            VerifyProcceed()

        Catch ex As Exception
            'WRITE TO EVENT
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub


    ''' <summary>
    ''' Lets the user pick a file for the failure command line. Setting the text raises TextChanged,
    ''' which reruns VerifyProcceed and ValidAll.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFailed.Click
        Try
            Dim dlgOpen As New dlgBrowse
            dlgOpen.ShowFiles = True
            dlgOpen.ShowDialog(Me)
            If dlgOpen.Cancelled = False Then
                Me.txtCommandLineFailed.Text = dlgOpen.SelectedPath
            End If
        Catch ex As Exception
            'WRITE TO EVENT
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub txtTsql_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTsqlFailed.TextChanged
        VerifyProcceed()
    End Sub

    Private Sub txtCommandLine_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCommandLineFailed.TextChanged
        VerifyProcceed()
    End Sub

    ''' <summary>
    ''' Only the summary tab does work here: selecting it rebuilds the HTML summary from the current
    ''' settings, so the summary reflects every change made on earlier tabs.
    ''' </summary>
    Private Sub tabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabControl1.SelectedIndexChanged
        'CHECK SUMMARY PAGE
        Select Case tabControl1.SelectedTab.Name

            Case OptimizationTypeEnum.REINDEX

            Case OptimizationTypeEnum.SHRINK

            Case "TabSummary"
                Me.HtmlWindow1.Text = "<body style='font-family:Tahoma; font-size: 8pt; cursor: default;'><table border=0 ><tr height=50%><td>" + ToStringHTML(m_objRule) + "</td</tr><tr><FONT COLOR='#736F6E'>Click the ""Finish"" button to perform the operation with the above settings</font></tr></table></body>"
        End Select
    End Sub


    'CREATE A SUMMARY
    Function ToStringHTML(ByRef m_objRule As BelvoNor.Engine.Pro.MaintenanceRule) As String
        ' The function name doubles as the string being built. The text comes from the live
        ' controls and m_enuOptimizationType, and any exception returns an empty summary.
        Try
            ToStringHTML = ""
            ToStringHTML += "<b><center>"
            ToStringHTML += "Optimization Type : <span style='color:blue;'>"
            Select Case m_enuOptimizationType
                Case OptimizationTypeEnum.INTEGRITY
                    ToStringHTML += "INTEGRITY"
                Case OptimizationTypeEnum.REINDEX
                    ToStringHTML += "REINDEX"
                Case OptimizationTypeEnum.SHRINK
                    ToStringHTML += "SHRINK"
                Case OptimizationTypeEnum.STATISTICS
                    ToStringHTML += "STATISTICS"
            End Select
            ToStringHTML += "</center></b><br><br>"
            ToStringHTML += "Rule Name : <span style='color:blue;'>"
            ' An empty rule name is shown as "No rule name".
            If Me.RuleName = "" Then
                ToStringHTML += "No rule name"
            Else
                ToStringHTML += Me.RuleName
            End If

            ToStringHTML += "</span><br>"
                ToStringHTML += "Schedule : <span style='color:blue;'>"
                ' The schedule line shows the current txtSchedule text, or "No Schedule" when that
                ' text is empty.
                If Me.txtSchedule.Text = "" Then
                    ToStringHTML += "No Schedule"
                Else
                    ToStringHTML += Me.txtSchedule.Text
                End If

                ToStringHTML += "</span><br>"

                ' Adds the type-specific part. Example: an integrity check with indexes checked
                ' and fast repair gives "Indexes : Repair Fast", and with indexes unchecked it
                ' gives "Disable". Statistics adds only a line break.
                Select Case m_enuOptimizationType
                    Case OptimizationTypeEnum.INTEGRITY
                        ToStringHTML += "</span><br>"
                        ToStringHTML += "Indexes : <span style='color:blue;'>"
                        If chkIndexes.Checked Then
                            If radRepairFast.Checked Then
                                ToStringHTML += "Repair Fast"
                            End If
                            If radRepairRebuild.Checked Then
                                ToStringHTML += "Repair Rebuild"
                            End If
                            If radRepairDataLoss.Checked Then
                                ToStringHTML += "Repair Allow Data Loss"
                            End If
                        Else
                            ToStringHTML += "Disable"
                        End If
                    Case OptimizationTypeEnum.REINDEX
                        ToStringHTML += "</span><br>"
                        ToStringHTML += "Defrag Type: <span style='color:blue;'>"
                        ' Example: rebuild with the specific option at 80 gives "Defrag & Rebulid"
                        ' followed by "Specific fill factor: 80%"; the fill factor line is written
                        ' whichever radio is chosen.
                        If radDefrag.Checked Then
                            ToStringHTML += "Defrag only"
                        ElseIf radRebuild.Checked Then
                            ToStringHTML += "Defrag & Rebulid"
                            ToStringHTML += "</span><br>"
                        End If

                        If radFillOriginal.Checked Then
                            ToStringHTML += "Use Original Fill Factor"
                        End If

                        If radFillSpecific.Checked Then
                            ToStringHTML += "Specific fill factor: " & Me.numFillFactor.Value & "%"
                        End If
                        ToStringHTML += "</span><br>"

                        If chkSimpleRecovery.Checked Then
                            ToStringHTML += "Use SIMPLE recovery for this operation"
                        End If

                    Case OptimizationTypeEnum.SHRINK
                        ToStringHTML += "</span><br>"
                        ToStringHTML += "Shrink : <span style='color:blue;'>"

                        ' Each shrink target adds its lines only when checked. For example, the
                        ' database at 20 adds "20%", and the log at 2 adds "2 MB".
                        If chkDatabase.Checked Then
                            ToStringHTML += "Database Data && Log"
                            ToStringHTML += "</span><br>"
                            ToStringHTML += "Desired free space after shrink: : <span style='color:blue;'>"
                            If chkDatabase.Checked Then
                                ToStringHTML += Me.numDatabaseSize.Value & "%"
                            End If

                        End If
                        ToStringHTML += "</span><br>"
                        If chkLog.Checked Then
                            ToStringHTML += "Log File (Truncate)"
                            ToStringHTML += "</span><br>"
                            ToStringHTML += "Desired log file size after shrink:: : <span style='color:blue;'>"
                            If chkLog.Checked Then
                                ToStringHTML += Me.numLogSize.Value & " MB"
                            End If
                        End If


                    Case OptimizationTypeEnum.STATISTICS
                        ToStringHTML += "</span><br>"
                End Select
        Catch ex As Exception
            ToStringHTML = ""
        End Try
        
    End Function


    ''' <summary>
    ''' Hover help: each MouseEnter writes an explanation into its page's remarks label, and the
    ''' matching MouseLeave clears it. The operation page uses lblRemarks, the integrity page
    ''' lblRemarksIndex and the shrink page lblRemarksShrink.
    ''' </summary>
    Private Sub radReindex_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles radReindex.MouseEnter
        Me.lblRemarks.Text = "Defrag or rebuild all your database's indexes, use this option to boost your SQL performance"
    End Sub

    Private Sub radReindex_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles radReindex.MouseLeave
        Me.lblRemarks.Text = ""
    End Sub

    Private Sub radShrink_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles radShrink.MouseEnter
        Me.lblRemarks.Text = "Shrink your database's data and/or log files, use this option to free disk space, and to improve database stability and performance"
    End Sub

    Private Sub radShrink_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles radShrink.MouseLeave
        Me.lblRemarks.Text = ""
    End Sub

    Private Sub radStatistics_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles radStatistics.MouseEnter
        Me.lblRemarks.Text = "Update your database's statistics. SQL Server uses internal statistics on index use, by updating these statistics - your SQL Server will use it's indexes more efficiently and thus - improve your overall performance"
    End Sub

    Private Sub radStatistics_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles radStatistics.MouseLeave
        Me.lblRemarks.Text = ""
    End Sub

    Private Sub radIntegrityCheck_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles radIntegrityCheck.MouseEnter
        Me.lblRemarks.Text = "Performs a database integrity check which checks the allocation and structural integrity of all the objects in the specified database"
    End Sub

    Private Sub radIntegrityCheck_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles radIntegrityCheck.MouseLeave
        Me.lblRemarks.Text = ""
    End Sub

    Private Sub chkIndexes_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIndexes.MouseEnter
        Me.lblRemarksIndex.Text = "Specifies weather or not the nonclustered indexes for nonsystem tables should be checked. If you choose not to check the indexes, the integrity check duration will decrease. (Note that the system tables indexes will always be checked)"
    End Sub

    Private Sub chkIndexes_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIndexes.MouseLeave
        Me.lblRemarksIndex.Text = ""
    End Sub

    Private Sub radRepairFast_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRepairFast.MouseEnter
        Me.lblRemarksIndex.Text = "Performs minor, nontime-consuming repair actions such as repairing extra keys in nonclustered indexes. These repairs can be done quickly and without risk of data loss."
    End Sub

    Private Sub radRepairFast_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRepairFast.MouseLeave
        Me.lblRemarksIndex.Text = ""
    End Sub

    Private Sub radRepairRebuild_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRepairRebuild.MouseEnter
        Me.lblRemarksIndex.Text = "Performs all repairs done by REPAIR_FAST and includes time-consuming repairs such as rebuilding indexes. These repairs can be done without risk of data loss."
    End Sub

    Private Sub radRepairRebuild_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRepairRebuild.MouseLeave
        Me.lblRemarksIndex.Text = ""
    End Sub

    Private Sub radRepairDataLoss_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRepairDataLoss.MouseEnter
        Me.lblRemarksIndex.Text = "Performs all repairs done by REPAIR_REBUILD and includes allocation and deallocation of rows and pages for correcting allocation errors, structural row or page errors, and deletion of corrupted text objects. These repairs can result in some data loss."
    End Sub

    Private Sub radRepairDataLoss_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles radRepairDataLoss.MouseLeave
        Me.lblRemarksIndex.Text = ""
    End Sub

    Private Sub chkDatabase_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDatabase.MouseEnter
        Me.lblRemarksShrink.Text = "Shrink your database's DATA and LOG file, this option actually does a defrag operation on the physical pages of the database and by doing so - shrinks the database size by eliminating unused free space inside the database files. (Specify the percent of free space in the database after the shrink operation - recommended is 20%)"
    End Sub

    Private Sub chkDatabase_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDatabase.MouseLeave
        Me.lblRemarksShrink.Text = ""
    End Sub

    Private Sub chkLog_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLog.MouseEnter
        Me.lblRemarksShrink.Text = "Shrinks your database's LOG file, this option physically shrinks the log file of your database while truncating (discaring) all information currently held inside. (The log file intend to fill with uncommited transactions and so - a ""normal"" database shrink just won't do)"
    End Sub

    Private Sub chkLog_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLog.MouseLeave
        Me.lblRemarksShrink.Text = ""
    End Sub


    ''' <summary>
    ''' Runs on every edit of the name or a command. All tabs are first reset to their default
    ''' colour, then each validator marks its own tab when it fails. The checks are joined with And,
    ''' not AndAlso, so all three run and every failing tab is marked; Finish is enabled only when
    ''' all three pass.
    ''' </summary>
    Private Sub ValidAll(ByVal sender As Object, ByVal e As EventArgs) Handles _
    txtRuleName.TextChanged, txtCommandLineFailed.TextChanged, txtTsqlFailed.TextChanged, txtCommandLineSuccess.TextChanged, chkCommandFailed.CheckedChanged, _
    chkCommandSuccess.CheckedChanged, txtTsqlSuccess.TextChanged

        Try
            ChangeToolStripColorToDefualt("TabOperation")
            ChangeToolStripColorToDefualt("TabRuleFailed")
            ChangeToolStripColorToDefualt("TabRuleSuccess")
            ChangeToolStripColorToDefualt("TabDefrag")
            ChangeToolStripColorToDefualt("TabIndexes")
            ChangeToolStripColorToDefualt("TabDataLogSize")
            ChangeToolStripColorToDefualt("TabSchedule")

            btnFinish.Enabled = True
            Me.SuspendLayout()

            If ValidRuleName() And ValidUserScriptFailed() And ValidUserScriptSuccess() Then
                btnFinish.Enabled = True
            Else
                btnFinish.Enabled = False
            End If

        Catch ex As Exception
            'WRITE TO EVENT
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            Me.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' A blank name fails and marks TabOperation; an exception counts as valid.
    ''' </summary>
    Function ValidRuleName() As Boolean
        Try
            If Trim(txtRuleName.Text) = "" Then
                ChangeToolStripColor("TabOperation")
                ValidRuleName = False
            Else
                ValidRuleName = True
            End If
        Catch ex As Exception
            ValidRuleName = True
        End Try
    End Function

    ''' <summary>
    ''' With the failure command on, the box of the selected kind must be non-blank: the TSQL box if
    ''' its radio is checked, otherwise the command line box. A failure marks TabRuleFailed, and
    ''' exceptions count as valid.
    ''' </summary>
    Function ValidUserScriptFailed() As Boolean
        Try
            If Me.chkCommandFailed.Checked Then
                If radTsqlFailed.Checked Then
                    If Trim(Me.txtTsqlFailed.Text) = "" Then
                        ChangeToolStripColor("TabRuleFailed")
                        Return False
                    End If
                Else
                    If Trim(Me.txtCommandLineFailed.Text) = "" Then
                        ChangeToolStripColor("TabRuleFailed")
                        Return False
                    End If
                End If

            End If

            Return True
        Catch ex As Exception
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Same rule for the success command, marking TabRuleSuccess when the required box is blank.
    ''' </summary>
    Function ValidUserScriptSuccess() As Boolean
        Try
            If Me.chkCommandSuccess.Checked Then
                If radTsqlSuccess.Checked Then
                    If Trim(Me.txtTsqlSuccess.Text) = "" Then
                        ChangeToolStripColor("TabRuleSuccess")
                        Return False
                    End If
                Else
                    If Trim(Me.txtCommandLineSuccess.Text) = "" Then
                        ChangeToolStripColor("TabRuleSuccess")
                        Return False
                    End If
                End If

            End If

            Return True
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Regenerates the Finish page name and suffix, and for a new rule the schedule, whenever the
    ''' type changes. It first settles a name base and number, then picks per-type defaults. It then
    ''' decorates the name, suffix and description with the schedule frequency and writes the
    ''' results back. Errors are logged, not rethrown.
    ''' </summary>
    Public Sub SetSummary()
        Try

            Dim bFinal As Boolean = True
            Dim m_objOtherRule As BelvoNor.Engine.Pro.MaintenanceRule
            Dim strSuffix As String = ""
            Dim strDescription As String = ""
            Dim strName As String = ""
            Dim runName As String = ""
            Dim suffix As String = ""
            Dim description As String = ""
            Dim p As Integer
            ' The timestamp is built once per call and appended to a new rule's suffix, so each
            ' regeneration gives a fresh suffix.
            Dim strDtTimeStamp As String = TranslateDateToInteger(Now()) & "_" & TranslateTimeToInteger(Now())

            'LOCAL VARIABLES FOR ONLY SUMMARY PAGE
            m_objOtherRule = Nothing

            ' A wizard built without a rule object makes a new rule (ezsmWizard passes the next
            ' free name as its base); an edited rule is looked up among the stored ones by name.
            If Not HasRuleObject Then
                'THIS IS A NEW RULE CREATION
                strName = "MyRule"
                ' Counts up from 1 in a single pass over the stored optimization rules, raising p
                ' whenever a rule's first seven characters equal "MyRule" plus p. Example: rules
                ' "MyRule1: Reindex" then "MyRule2: Shrink", in that order, give p = 3, so the new
                ' name starts with "MyRule3".
                p = 1
                For Each objTempRule As BelvoNor.Engine.Pro.MaintenanceRule In EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(BelvoNor.Engine.Pro.MaintenanceRule.RuleCategoryEnum.Optimization)
                    If Strings.Left(objTempRule.Name, 7) = strName & p.ToString Then
                        p = p + 1
                    End If
                Next
                strDescription = "New Database Optimization Rule Wizard"
            Else
                'THIS IS AN EXISTING RULE EDIT
                m_objOtherRule = EnterpriseModule.Servers.SqlManageServer.MaintenanceRules(BelvoNor.Engine.Pro.MaintenanceRule.RuleCategoryEnum.Optimization)(m_strBaseName)

                ' In edit mode the name is the base name, and the suffix and description come from
                ' the stored rule; the second description assignment replaces the "Edit" text.
                strName = m_strBaseName
                strDescription = "Edit Database Optimization Rule Wizard"
                strSuffix = m_objOtherRule.RuleSuffix
                strDescription = m_objOtherRule.Description
            End If

            ' Per-type defaults apply only when no stored rule was found, that is, for a new rule.
            ' They set the name, suffix letters and description, and a fresh schedule that
            ' replaces the current one, including one the user picked. The four schedules differ
            ' only in the ninth argument.
            If m_objOtherRule Is Nothing Then
                Select Case m_enuOptimizationType
                    Case OptimizationTypeEnum.REINDEX
                        'MAIN NAME-------------------------
                        strName = strName & (p).ToString & ": Reindex"

                        'SUFFIX NAME---------------------
                        strSuffix = "OR"

                        'DESCRIPTION----------------
                        strDescription = "Database reindex optimization"

                        'SCHEDULE-------------
                        m_objSchedule.Schedule = New BelvoNor.Engine.BASE.SqlJobSchedule(8, 64, 1, 0, 0, 0, CInt(TranslateDateToInteger(Now)), 99991231, 40000, 235959)

                    Case OptimizationTypeEnum.SHRINK
                        'MAIN NAME-------------------------
                        strName = strName & (p).ToString & ": Shrink"

                        'SUFFIX NAME---------------------
                        strSuffix = "OS"

                        'DESCRIPTION----------------
                        strDescription = "Database shrink optimization"

                        'SCHEDULE-------------
                        m_objSchedule.Schedule = New BelvoNor.Engine.BASE.SqlJobSchedule(8, 64, 1, 0, 0, 0, CInt(TranslateDateToInteger(Now)), 99991231, 190000, 235959)

                    Case OptimizationTypeEnum.STATISTICS
                        'MAIN NAME-------------------------
                        strName = strName & (p).ToString & ": Statistics"

                        'SUFFIX NAME---------------------
                        strSuffix = "OU"

                        'DESCRIPTION----------------
                        strDescription = "Database statistics optimization"

                        'SCHEDULE-------------
                        m_objSchedule.Schedule = New BelvoNor.Engine.BASE.SqlJobSchedule(8, 64, 1, 0, 0, 0, CInt(TranslateDateToInteger(Now)), 99991231, 213000, 235959)

                    Case OptimizationTypeEnum.INTEGRITY
                        'MAIN NAME-------------------------
                        strName = strName & (p).ToString & ": Integrity"

                        'SUFFIX NAME---------------------
                        strSuffix = "OI"

                        'DESCRIPTION----------------
                        strDescription = "Database integrity check"

                        'SCHEDULE-------------
                        m_objSchedule.Schedule = New BelvoNor.Engine.BASE.SqlJobSchedule(8, 64, 1, 0, 0, 0, CInt(TranslateDateToInteger(Now)), 99991231, 10000, 235959)
                End Select

            End If

            runName = strName

            ' The suffix is upper-cased before decoration, so an edited rule's stored suffix is
            ' shown in upper case.
            suffix = strSuffix.ToUpper()

            description = strDescription

            ' Only new rules are decorated. Example: reindex with p = 1 and a weekly schedule
            ' gives "MyRule1: Reindex Weekly", suffix "OR_" plus the timestamp, and description
            ' "Database reindex optimization Occurres weekly". A frequency code outside the listed
            ' ones leaves all three undecorated.
            If Not HasRuleObject Then 'IF THIS IS A NEW RULE CREATION

                If VarName <> "" Then
                    runName = runName & " " & VarName
                End If

                If VarSuffix <> "" Then
                    suffix = suffix & "_" & strDtTimeStamp
                End If

                If VarDescription <> "" Then
                    description = description & " " & VarDescription
                End If
            End If
            
            ' Refreshes the schedule text, because a new rule's schedule may just have been
            ' replaced.
            Me.txtSchedule.Text = Me.Schedule.Description

            Me.RuleName = Trim(runName)
            Me.RuleSuffix = Trim(suffix)
        Catch ex As Exception
            'WRITE TO EVENT
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Same file picker as for the failure command, filling the success command line; a cancelled
    ''' dialog leaves the text unchanged.
    ''' </summary>
    Private Sub btnBrowseSuccess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseSuccess.Click
        Try

            Dim dlgOpen As New dlgBrowse
            dlgOpen.ShowFiles = True

            dlgOpen.ShowDialog(Me)
            If dlgOpen.Cancelled = False Then
                Me.txtCommandLineSuccess.Text = dlgOpen.SelectedPath
            End If
        Catch ex As Exception
            'WRITE TO EVENT
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same hover pattern on the Finish page's sequential option, reusing lblRemarks.
    ''' </summary>
    Private Sub chkSequential_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSequential.MouseEnter
        Me.lblRemarks.Text = "By checking this option a single job will be created with multiple steps, (sequential running, one after the other) (Single job option reduces server's workload). Unchecking this option will create a job for each database. Multiple jobs reduces overall backup time."
    End Sub

    Private Sub chkSequential_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSequential.MouseLeave
        Me.lblRemarks.Text = ""
    End Sub

#End Region

End Class
