''' <summary>
''' A wizard dialog page that builds a maintenance rule's name, suffix and database property
''' settings, the last shown in a property grid. The one-argument constructor creates the controls,
''' copies an existing rule's action properties into a new DatabaseProperties object, binds that
''' object to the grid and enables Next and Finish. The other two constructors chain to it first:
''' one then fills the name and suffix boxes and records base values, the other replaces the grid's
''' object with a copy from the rule. When no rule is given, the DatabaseProperties getter supplies
''' a default set on first read. VarName and VarDescription derive labels from that set, and edits
''' to the name box re-check it and turn Finish on or off.
''' </summary>
Public Class ezmsPropertiesRule
    Inherits ezmsWizardDialog
    ''' <summary>
    ''' Explicit numeric values; the radio-button click handlers below record one of these, and
    ''' Category exposes it.
    ''' </summary>
    Public Enum RuleCategoryEnum
        PROPERTIES = 0
        BACKUP = 1
        OPTIMIZATION = 2
        USER_DEFINED = 3
    End Enum

    ''' <summary>
    ''' Stays PROPERTIES (the zero value) until one of the radio handlers assigns another category.
    ''' </summary>
    Private m_enuCategory As RuleCategoryEnum
    ''' <summary>
    ''' Filled from the rule by the constructors, or built with defaults by the DatabaseProperties
    ''' getter on first read while still Nothing.
    ''' </summary>
    Private m_objDatabaseProperties As Engine.Pro.DatabaseProperties
    Private m_objRule As Engine.Pro.MaintenanceRule
    Protected m_bolAllowFinish As Boolean = False
    Protected m_bolCancel As Boolean = False
    Protected m_bolNext As Boolean = False
    Protected m_bolFinish As Boolean = False
    Protected m_bolPrevious As Boolean = False
    ''' <summary>
    ''' Only the properties-page constructor sets this; the naming-page constructor sets m_bolIsLast
    ''' alone.
    ''' </summary>
    Protected m_bolIsFirst As Boolean
    Protected m_bolIsLast As Boolean
    ''' <summary>
    ''' The three base values keep what was passed in at construction, untrimmed, even after the
    ''' user edits the text boxes.
    ''' </summary>
    Private m_strBaseName As String
    Private m_strBaseSuffix As String
    Private m_strBaseDescription As String

    ''' <summary>
    ''' Shadows hides any Category member of the base dialog, so the value read depends on whether
    ''' the caller holds this type or the base type.
    ''' </summary>
    Shadows ReadOnly Property Category As RuleCategoryEnum
        Get
            Return m_enuCategory
        End Get
    End Property

    ''' <summary>
    ''' Naming-page constructor: fills the name and suffix boxes from an existing rule or from the
    ''' given base strings.
    ''' </summary>
    Public Sub New(ByVal bolIsLast As Boolean, ByVal strMainHeader As String, Optional ByVal strSubHeader As String = "Set a name and description to your maintenance rule", Optional ByVal bolAllowFinish As Boolean = False, _
        Optional ByRef objRule As Engine.Pro.MaintenanceRule = Nothing, _
        Optional ByVal strBaseName As String = "", Optional ByVal strBaseSuffix As String = "", _
        Optional ByVal strBaseDesc As String = "")
        ' Must run first: the chained constructor calls InitializeComponent, so txtRuleName and
        ' txtSuffix exist before they are set below, and it also binds the property grid.
        Me.New(objRule)

        m_bolIsLast = bolIsLast
        ' The caption gets one leading space before the trimmed header text.
        Me.Text = " " + Trim(strMainHeader)

        m_bolAllowFinish = bolAllowFinish

        Try
            ' Rule reads m_objRule, already set by the chained constructor and assigned again
            ' here.
            If objRule IsNot Nothing Then
                m_objRule = objRule

                m_strBaseName = Rule.Name
                m_strBaseSuffix = Rule.RuleSuffix
                m_strBaseDescription = Rule.Description

                Me.RuleName = Rule.Name
                Me.RuleSuffix = Rule.RuleSuffix
                ' For an existing rule only the name is locked; the suffix box stays editable.
                Me.RuleNameReadOnly = True

            Else
                m_strBaseName = strBaseName
                m_strBaseSuffix = strBaseSuffix
                m_strBaseDescription = strBaseDesc

                ' The setter trims, so a base name of " Nightly " is kept as-is in BaseName while
                ' RuleName returns "Nightly".
                Me.RuleName = strBaseName
                Me.RuleSuffix = strBaseSuffix

            End If

        Catch ex As Exception
            ' The exception is logged but not rethrown, so the dialog can still open with only
            ' part of these fields set.
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' True whenever a non-Nothing rule reached any of the constructors.
    ''' </summary>
    ReadOnly Property HasRuleObject As Boolean
        Get
            If Me.Rule Is Nothing Then Return False Else Return True
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the text box's own ReadOnly flag; no separate state is kept.
    ''' </summary>
    Property RuleNameReadOnly As Boolean
        Get
            Return Me.txtRuleName.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            Me.txtRuleName.ReadOnly = value
        End Set
    End Property

    ReadOnly Property BaseName() As String
        Get
            Return m_strBaseName
        End Get
    End Property

    ReadOnly Property BaseSuffix() As String
        Get
            Return m_strBaseSuffix
        End Get
    End Property

    ReadOnly Property BaseDescription() As String
        Get
            Return m_strBaseDescription
        End Get
    End Property

    ''' <summary>
    ''' Trims in both directions, so a name of only spaces reads back as an empty string.
    ''' </summary>
    Property RuleName() As String
        Get
            Return Trim(txtRuleName.Text)
        End Get
        Set(value As String)
            Me.txtRuleName.Text = Trim(value)
        End Set
    End Property

    Property RuleSuffix() As String
        Get
            Return Trim(txtSuffix.Text)
        End Get
        Set(value As String)
            Me.txtSuffix.Text = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Properties-page constructor: chaining with Nothing makes the base constructor bind the grid
    ''' to the default property set, after which an existing rule replaces it.
    ''' </summary>
    Public Sub New(ByVal bolIsFirst As Boolean, ByVal bolIsLast As Boolean, ByVal strMainHeader As String, Optional ByVal strSubHeader As String = "Select a set of database properties", Optional ByVal bolAllowFinish As Boolean = False, Optional ByRef objRule As Engine.Pro.MaintenanceRule = Nothing)
        Me.New(Nothing)
        m_bolIsFirst = bolIsFirst
        m_bolIsLast = bolIsLast
        Me.Text = " " + Trim(strMainHeader)

        m_bolAllowFinish = bolAllowFinish

        Try
            If objRule IsNot Nothing Then
                'existing rule

                m_objRule = objRule
                ' Twenty values are passed by position in the same order as the default set in the
                ' DatabaseProperties getter; grid edits then land on this new object and not on
                ' the rule's own property set.
                m_objDatabaseProperties = New Engine.Pro.DatabaseProperties( _
                    Rule.ActionProperties.Properties.Status, _
                    Rule.ActionProperties.Properties.Recovery, _
                    Rule.ActionProperties.Properties.UserAccess, _
                    Rule.ActionProperties.Properties.Updateability, _
                    Rule.ActionProperties.Properties.AutoClose, _
                    Rule.ActionProperties.Properties.AutoCreateStatistics, _
                    Rule.ActionProperties.Properties.AutoShrink, _
                    Rule.ActionProperties.Properties.AutoUpdateStatistics, _
                    Rule.ActionProperties.Properties.RecursiveTriggersEnabled, _
                    Rule.ActionProperties.Properties.TornPageDetectionEnabled, _
                    Rule.ActionProperties.Properties.CloseCursorsOnCommit, _
                    Rule.ActionProperties.Properties.LocalCursorDefault, _
                    Rule.ActionProperties.Properties.AnsiNullDefault, _
                    Rule.ActionProperties.Properties.AnsiNullsEnabled, _
                    Rule.ActionProperties.Properties.AnsiPaddingEnabled, _
                    Rule.ActionProperties.Properties.AnsiWarningsEnabled, _
                    Rule.ActionProperties.Properties.ArithmeticAbortEnabled, _
                    Rule.ActionProperties.Properties.NullConcat, _
                    Rule.ActionProperties.Properties.NumericRoundAbortEnabled, _
                    Rule.ActionProperties.Properties.QuotedIdentifiersEnabled)
            End If

            ' Rebinding is needed because the chained constructor already bound the grid to the
            ' default object; when no rule was given, the getter returns that same default object.
            Me.gridProperties.SelectedObject = Me.DatabaseProperties()
            ' Preselects the grid item found under the name Status, so that row is focused when
            ' the page opens.
            Me.gridProperties.SelectedGridItem = FindPropertyGridItem(gridProperties, "Status")

            ' Next and Finish are enabled unconditionally once the grid is bound.
            Me.Proceed(True)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Base constructor that every other constructor chains to; it is the only one that calls
    ''' InitializeComponent.
    ''' </summary>
    Sub New(Optional ByVal objRule As Engine.Pro.MaintenanceRule = Nothing)
        InitializeComponent()

        Try
            If objRule IsNot Nothing Then
                'existing rule

                m_objRule = objRule
                m_objDatabaseProperties = New Engine.Pro.DatabaseProperties( _
                    Rule.ActionProperties.Properties.Status, _
                    Rule.ActionProperties.Properties.Recovery, _
                    Rule.ActionProperties.Properties.UserAccess, _
                    Rule.ActionProperties.Properties.Updateability, _
                    Rule.ActionProperties.Properties.AutoClose, _
                    Rule.ActionProperties.Properties.AutoCreateStatistics, _
                    Rule.ActionProperties.Properties.AutoShrink, _
                    Rule.ActionProperties.Properties.AutoUpdateStatistics, _
                    Rule.ActionProperties.Properties.RecursiveTriggersEnabled, _
                    Rule.ActionProperties.Properties.TornPageDetectionEnabled, _
                    Rule.ActionProperties.Properties.CloseCursorsOnCommit, _
                    Rule.ActionProperties.Properties.LocalCursorDefault, _
                    Rule.ActionProperties.Properties.AnsiNullDefault, _
                    Rule.ActionProperties.Properties.AnsiNullsEnabled, _
                    Rule.ActionProperties.Properties.AnsiPaddingEnabled, _
                    Rule.ActionProperties.Properties.AnsiWarningsEnabled, _
                    Rule.ActionProperties.Properties.ArithmeticAbortEnabled, _
                    Rule.ActionProperties.Properties.NullConcat, _
                    Rule.ActionProperties.Properties.NumericRoundAbortEnabled, _
                    Rule.ActionProperties.Properties.QuotedIdentifiersEnabled)
            End If

            Me.gridProperties.SelectedObject = Me.DatabaseProperties()
            Me.gridProperties.SelectedGridItem = FindPropertyGridItem(gridProperties, "Status")

            Me.Proceed(True)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try

    End Sub


    ''' <summary>
    ''' Private accessor; members read the rule through it instead of the field.
    ''' </summary>
    Private ReadOnly Property Rule As Engine.Pro.MaintenanceRule
        Get
            Return m_objRule
        End Get
    End Property

    ''' <summary>
    ''' Lazily creates the default set on first read: ONLINE, FULL recovery, MULTI_USER, READ_WRITE,
    ''' then AutoClose OFF, AutoCreateStatistics ON, AutoShrink OFF, AutoUpdateStatistics ON,
    ''' RecursiveTriggers UNKNOWN, TornPageDetection ON and every later value UNKNOWN. Assigning
    ''' Nothing through the setter makes the next read rebuild these defaults.
    ''' </summary>
    Public Property DatabaseProperties() As Engine.Pro.DatabaseProperties
        Get
            If m_objDatabaseProperties Is Nothing Then
                m_objDatabaseProperties = New Engine.Pro.DatabaseProperties(Engine.Base.DatabasePropertiesBASE.StatusEnum.ONLINE, _
                Engine.Base.DatabasePropertiesBASE.RecoveryModelEnum.FULL, _
                Engine.Base.DatabasePropertiesBASE.UserAccessEnum.MULTI_USER, Engine.Base.DatabasePropertiesBASE.UpdateabilityEnum.READ_WRITE, Engine.Base.DatabasePropertiesBASE.OnOffEnum.OFF, Engine.Base.DatabasePropertiesBASE.OnOffEnum.ON, Engine.Base.DatabasePropertiesBASE.OnOffEnum.OFF, Engine.Base.DatabasePropertiesBASE.OnOffEnum.ON, Engine.Base.DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Engine.Base.DatabasePropertiesBASE.OnOffEnum.ON, Engine.Base.DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Engine.Base.DatabasePropertiesBASE.CursorEnum.UNKNOWN, Engine.Base.DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Engine.Base.DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Engine.Base.DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Engine.Base.DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Engine.Base.DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Engine.Base.DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Engine.Base.DatabasePropertiesBASE.OnOffEnum.UNKNOWN, Engine.Base.DatabasePropertiesBASE.OnOffEnum.UNKNOWN)
            End If
            Return m_objDatabaseProperties
        End Get
        Set(ByVal value As Engine.Pro.DatabaseProperties)
            m_objDatabaseProperties = value
        End Set
    End Property

    ''' <summary>
    ''' Short label built from three properties, each adding a word with a trailing space that the
    ''' final Trim removes. The recovery test always adds one of its two phrases, so the result is
    ''' never empty. Example: the defaults (ONLINE, READ_WRITE, FULL) give "With Log"; a status
    ''' other than ONLINE or UNKNOWN with READ_ONLY and SIMPLE gives "Inactive Readonly No Log".
    ''' </summary>
    ReadOnly Property VarName() As String
        Get
            Dim strResult As String = ""

            'Status
            If Me.DatabaseProperties.Status <> Engine.Base.DatabasePropertiesBASE.StatusEnum.ONLINE And Me.DatabaseProperties.Status <> Engine.Base.DatabasePropertiesBASE.StatusEnum.UNKNOWN Then
                strResult = strResult + "Inactive "
            End If

            'Updateability
            If Me.DatabaseProperties.Updateability <> Engine.Base.DatabasePropertiesBASE.UpdateabilityEnum.UNKNOWN And Me.DatabaseProperties.Updateability = Engine.Base.DatabasePropertiesBASE.UpdateabilityEnum.READ_ONLY Then
                strResult = strResult + "Readonly "
            End If

            'Recovery Model
            If Me.DatabaseProperties.Recovery <> Engine.Base.DatabasePropertiesBASE.RecoveryModelEnum.UNKNOWN And Me.DatabaseProperties.Recovery = Engine.Base.DatabasePropertiesBASE.RecoveryModelEnum.SIMPLE Then
                strResult = strResult + "No Log "
            Else
                strResult = strResult + "With Log "
            End If

            Return Trim(strResult)
        End Get
    End Property

    ''' <summary>
    ''' Same three tests as VarName with longer wording; the defaults give "With Log recovery", and
    ''' an UNKNOWN recovery model also lands in the else branch.
    ''' </summary>
    ReadOnly Property VarDescription() As String
        Get
            Dim strResult As String = ""

            'Status
            If Me.DatabaseProperties.Status <> Engine.Base.DatabasePropertiesBASE.StatusEnum.ONLINE And Me.DatabaseProperties.Status <> Engine.Base.DatabasePropertiesBASE.StatusEnum.UNKNOWN Then
                strResult = strResult + "Inactive status "
            End If

            'Updateability
            If Me.DatabaseProperties.Updateability <> Engine.Base.DatabasePropertiesBASE.UpdateabilityEnum.UNKNOWN And Me.DatabaseProperties.Updateability = Engine.Base.DatabasePropertiesBASE.UpdateabilityEnum.READ_ONLY Then
                strResult = strResult + "Readonly "
            End If

            'Recovery Model
            If Me.DatabaseProperties.Recovery <> Engine.Base.DatabasePropertiesBASE.RecoveryModelEnum.UNKNOWN And Me.DatabaseProperties.Recovery = Engine.Base.DatabasePropertiesBASE.RecoveryModelEnum.SIMPLE Then
                strResult = strResult + "No Log recovery "
            Else
                strResult = strResult + "With Log recovery "
            End If

            Return Trim(strResult)
        End Get
    End Property

#Region " Category Radio Buttons "
    ''' <summary>
    ''' Each handler enables Next and Finish, then records its category; none of them checks the
    ''' rule name.
    ''' </summary>
    Private Sub radRuleProperties_Click(ByVal sender As Object, ByVal e As EventArgs)
        Proceed(True)
        m_enuCategory = RuleCategoryEnum.PROPERTIES
    End Sub

    Private Sub radRuleBackup_Click(ByVal sender As Object, ByVal e As EventArgs)
        Proceed(True)
        m_enuCategory = RuleCategoryEnum.BACKUP
    End Sub

    Private Sub radRuleOptimization_Click(ByVal sender As Object, ByVal e As EventArgs)
        Proceed(True)
        m_enuCategory = RuleCategoryEnum.OPTIMIZATION
    End Sub

    Private Sub radRuleUser_Click(ByVal sender As Object, ByVal e As EventArgs)
        Proceed(True)
        m_enuCategory = RuleCategoryEnum.USER_DEFINED
    End Sub

    ''' <summary>
    ''' Only enables the buttons; passing False leaves them as they are, and disabling Finish
    ''' happens in ValidAll.
    ''' </summary>
    Sub Proceed(ByVal bolProceed As Boolean)

        If bolProceed = True Then
            btnFinish.Enabled = True
            btnNext.Enabled = True
        End If

    End Sub

    Sub InitPages()


    End Sub

    Private Sub radRuleProperties_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

#End Region


#Region " Validations "
    ''' <summary>
    ''' Runs on every change of the name text, including changes made when a constructor sets
    ''' RuleName to a different value. It first clears the tab highlight and enables Finish, then
    ''' ValidRuleName may highlight the tab again and disable Finish.
    ''' </summary>
    Private Sub ValidAll(ByVal sender As Object, ByVal e As EventArgs) Handles txtRuleName.TextChanged

        Try

            ChangeToolStripColorToDefualt("TabRuleName")
            btnFinish.Enabled = True

            ' Layout is suspended so the button change and tab recolouring are laid out together
            ' at ResumeLayout.
            SuspendLayout()

            If ValidRuleName() Then
                btnFinish.Enabled = True
            Else
                btnFinish.Enabled = False
            End If
            ResumeLayout()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Returns False and highlights the name tab when the trimmed name is empty. If an exception is
    ''' logged, the function ends without a Return and so yields the default False.
    ''' </summary>
    Function ValidRuleName() As Boolean

        Try

            ' Trim makes a name of only spaces count as empty.
            If Trim(txtRuleName.Text) = "" Then
                ChangeToolStripColor("TabRuleName")
                Return False
            End If

            Return True

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try

    End Function

#End Region

End Class
