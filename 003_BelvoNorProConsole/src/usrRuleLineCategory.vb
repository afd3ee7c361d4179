' Shows one category of maintenance rules as a stack of usrRuleLine child controls inside
' pnlContent, and lets the owning form check, attach and save those rules. The constructor stores
' the sender form and rule collection, sets the title from the category and builds the rule lines.
' CheckCategory runs last, because it adds a placeholder label only when no lines were added.
' Child-line events are passed upward as AttachmentsChanged and RefreshScreen. The public members
' walk pnlContent's children, skipping anything that is not exactly a usrRuleLine (such as the
' placeholder), to read check states, copy them to or from a named maintenance suite, or derive
' them from attachments for the selected tree items.
#Region " REFERENCES "

Imports BelvoNor.Engine.Pro
Imports BelvoNor.Pro.Console.EnterpriseModule

#End Region

Partial Public Class usrRuleLineCategory
    Inherits System.Windows.Forms.UserControl


#Region " WINDOWS FORM CODE "

    ''' <summary>
    ''' Designer constructor: it leaves the sender, rule collection and category unset and loads no
    ''' rule lines.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Setup order matters here: fields first, then the title and rule lines, then the
    ''' empty-category check.
    ''' </summary>
    Public Sub New(ByRef objSender As frmRuleAttach, ByVal enuRuleCategory As MaintenanceRule.RuleCategoryEnum, ByRef colRules As MaintenanceRuleCollection)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_objSender = objSender
        ' Docking to the top lets several category controls stack one under another in their
        ' parent.
        Me.Dock = DockStyle.Top
        m_colRules = colRules
        ' Category reads this field, so it must be assigned before the Select Case below.
        m_enuRuleCategory = enuRuleCategory

        'set header title based on category... 
        Select Case Category
            Case MaintenanceRule.RuleCategoryEnum.Backup
                lblCategoryTitle.Text = "DATABASE BACKUP RULES"
                LoadScheduleRules()
            Case MaintenanceRule.RuleCategoryEnum.Optimization
                lblCategoryTitle.Text = "DATABASE OPTIMIZATION RULES"
                LoadScheduleRules()
            ' This is the only category whose lines are built with False as the third usrRuleLine
            ' argument; the other three pass True.
            Case MaintenanceRule.RuleCategoryEnum.Properties
                lblCategoryTitle.Text = "DATABASE PROPERTIES RULE"
                LoadPropertyRules()
            Case MaintenanceRule.RuleCategoryEnum.UserDefined
                lblCategoryTitle.Text = "USER DEFINED MAINTENANCE RULES"
                LoadScheduleRules()
        End Select
        ' Must follow the loading above, since it decides from the panel's control count whether
        ' to add the placeholder.
        CheckCategory()
    End Sub

#End Region

#Region " PRIVATE VARIABLES "


    Private m_enuRuleCategory As MaintenanceRule.RuleCategoryEnum
#End Region

#Region " PRIVATE EVENTS "

    Public Event AttachmentsChanged()
    Public Event RefreshScreen()

#End Region

#Region " PRIVATE PROPERTIES "

    ''' <summary>
    ''' Exposes the form passed to the constructor so it can be handed to each rule line.
    ''' </summary>
    Private ReadOnly Property Sender() As frmRuleAttach
        Get
            Return m_objSender
        End Get
    End Property
    Private ReadOnly Property Rules() As MaintenanceRuleCollection
        Get
            Return m_colRules
        End Get
    End Property

#End Region



#Region " PRIVATE FUNCTIONS "

    ''' <summary>
    ''' Adds an italic grey "no rules" label when the panel is empty. A category with no rules, or
    ''' one the Select Case does not match, ends up showing this label.
    ''' </summary>
    Private Sub CheckCategory()
        Try
            ' Layout is suspended while the label is added, and the Finally block resumes it even
            ' if adding fails.
            Me.pnlContent.SuspendLayout()
            If Me.pnlContent.Controls.Count = 0 Then

                Dim lblNoFields As New Label
                With lblNoFields
                    .Dock = DockStyle.Top
                    .TextAlign = ContentAlignment.MiddleLeft
                    .AutoSize = False
                    .ForeColor = Color.DarkGray
                    .Padding = New Padding(5, 0, 0, 0)
                    .Font = New Font("Tahoma", 8.25!, FontStyle.Italic, GraphicsUnit.Point, CType(177, Byte))
                    .Text = "There are no rules in this category..."
                End With
                Me.pnlContent.Controls.Add(lblNoFields)

            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            Me.pnlContent.ResumeLayout()
        End Try

    End Sub

    ''' <summary>
    ''' Builds one usrRuleLine per rule in collection order and adds each to pnlContent. Both flag
    ''' arguments are True here.
    ''' </summary>
    Private Sub LoadScheduleRules()
        Try

            Dim objRuleLine As usrRuleLine
            For Each objRule As MaintenanceRule In Rules
                objRuleLine = New usrRuleLine(Sender, objRule, True, True)
                ' Handlers are wired only while this control is alive, but the line itself is
                ' still added to the panel.
                If Not Me.IsDisposed AndAlso Not Me.Disposing Then
                    AddHandler objRuleLine.AttachmentChanged, AddressOf AttachmentChangedHandler
                End If
                If Not Me.IsDisposed AndAlso Not Me.Disposing Then
                    AddHandler objRuleLine.RefreshScreen, AddressOf RefreshScreenHandler
                End If
                Me.pnlContent.Controls.Add(objRuleLine)
            Next

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Same as LoadScheduleRules, except the lines are created with the third argument False.
    ''' </summary>
    Private Sub LoadPropertyRules()
        Try

            Dim objRuleLine As usrRuleLine
            For Each objRule As MaintenanceRule In Rules
                objRuleLine = New usrRuleLine(Sender, objRule, False, True)
                If Not Me.IsDisposed AndAlso Not Me.Disposing Then
                    AddHandler objRuleLine.AttachmentChanged, AddressOf AttachmentChangedHandler
                End If
                If Not Me.IsDisposed AndAlso Not Me.Disposing Then
                    AddHandler objRuleLine.RefreshScreen, AddressOf RefreshScreenHandler
                End If
                Me.pnlContent.Controls.Add(objRuleLine)
            Next

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

#End Region

#Region " PUBLIC VARIABLES and PROPERTIES"

    Private m_objSender As frmRuleAttach
    Private m_colRules As MaintenanceRuleCollection

    Public ReadOnly Property Category() As MaintenanceRule.RuleCategoryEnum
        Get
            Return m_enuRuleCategory
        End Get
    End Property

#End Region

#Region " EVENT HANDLERS "

    ''' <summary>
    ''' Relays a child line's attachment change. In the Properties category, checking one line
    ''' unchecks every other line, so a single property rule is chosen at a time.
    ''' </summary>
    Private Sub AttachmentChangedHandler(ByRef usrRule As usrRuleLine)
        Try
            If Category = MaintenanceRule.RuleCategoryEnum.Properties Then
                If usrRule.RuleCheck = CheckState.Checked Then
                    For Each usrChildRule As Control In Me.pnlContent.Controls
                        ' The exact type test skips the placeholder label, and the reference test
                        ' keeps the line that raised the event checked.
                        If usrChildRule.GetType Is GetType(usrRuleLine) AndAlso Not CType(usrChildRule, usrRuleLine) Is usrRule Then
                            CType(usrChildRule, usrRuleLine).RuleCheck = CheckState.Unchecked
                        End If
                    Next
                End If
            End If
            ' Raised for every category, after any sibling lines have been unchecked.
            RaiseEvent AttachmentsChanged()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    Private Sub RefreshScreenHandler()
        RaiseEvent RefreshScreen()
    End Sub

#End Region

#Region " PUBLIC FUNCTIONS "

    ''' <summary>
    ''' Returns True at the first checked rule line. It returns False when none is checked, when the
    ''' panel holds only the placeholder, or when the scan throws.
    ''' </summary>
    Public ReadOnly Property HasCheckedRules() As Boolean
        Get
            Try
                For Each usrChildRule As Control In Me.pnlContent.Controls
                    If (usrChildRule.GetType Is GetType(usrRuleLine)) AndAlso CType(usrChildRule, usrRuleLine).RuleCheck = CheckState.Checked Then
                        Return True
                    End If
                Next
                Return False
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Adds each checked line's rule, by name and the line's own category, to the named suite.
    ''' Unchecked lines are not removed from the suite. If the suite lookup throws, the error is
    ''' logged and the remaining lines are skipped.
    ''' </summary>
    Public Sub SaveRulesToSuite(ByVal strSuiteName As String)
        Try
            For Each usrChildRule As Control In Me.pnlContent.Controls
                If (usrChildRule.GetType Is GetType(usrRuleLine)) AndAlso CType(usrChildRule, usrRuleLine).RuleCheck = CheckState.Checked Then
                    Servers.SqlManageServer.SQLManage.MaintenanceSuites(strSuiteName).Rules.AddRule(CType(usrChildRule, usrRuleLine).RuleName, CType(usrChildRule, usrRuleLine).RuleCategory)
                End If
            Next
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Unchecks every rule line. Unlike LoadAttachments, this suspends the layout of the whole
    ''' control rather than just pnlContent.
    ''' </summary>
    Public Sub ClearAllValues()

        Try
            Me.SuspendLayout()
            For Each usrChildRule As Control In Me.pnlContent.Controls
                If usrChildRule.GetType Is GetType(usrRuleLine) Then
                    CType(usrChildRule, usrRuleLine).RuleCheck = CheckState.Unchecked
                End If
            Next
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally
            Me.ResumeLayout()
        End Try

    End Sub

    ''' <summary>
    ''' Write-only; pushes the value to each rule line and keeps no copy, so there is nothing to
    ''' read back.
    ''' </summary>
    Public WriteOnly Property AllowAttachments() As Boolean
        Set(ByVal value As Boolean)
            Try
                For Each usrChildRule As Control In Me.pnlContent.Controls
                    If usrChildRule.GetType Is GetType(usrRuleLine) Then
                        CType(usrChildRule, usrRuleLine).AllowAttachments = value
                    End If
                Next
            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Marks a line Checked exactly when the named suite holds a rule with this control's Category
    ''' and the line's name; otherwise it is Unchecked.
    ''' </summary>
    Public Sub LoadMaintenanceSuite(ByVal strSuiteName As String)
        Try
            For Each usrChildRule As Control In Me.pnlContent.Controls
                If usrChildRule.GetType Is GetType(usrRuleLine) Then
                    If Servers.SqlManageServer.SQLManage.MaintenanceSuites(strSuiteName).Rules(Category, CType(usrChildRule, usrRuleLine).RuleName) Is Nothing Then
                        CType(usrChildRule, usrRuleLine).RuleCheck = CheckState.Unchecked
                    Else
                        CType(usrChildRule, usrRuleLine).RuleCheck = CheckState.Checked
                    End If
                End If
            Next
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Sets each line's check state from the attachments of the selected tree items. A Nothing or
    ''' empty selection leaves every line unchanged. Only the first selection's type decides whether
    ''' attachments are allowed.
    ''' </summary>
    Public Sub LoadAttachments(ByVal colSelectedItems As TreeSelectionCollection, ByRef colRuleAttach As RuleAttachmentCollection)
        Try
            Me.pnlContent.SuspendLayout()
            If Not colSelectedItems Is Nothing AndAlso colSelectedItems.Count > 0 Then
                For Each usrChildRule As Control In Me.pnlContent.Controls
                    If usrChildRule.GetType Is GetType(usrRuleLine) Then

                        ' True until the first selection has been examined; that first result
                        ' seeds ischeckState.
                        Dim blnAllServersDatabase As Boolean = True
                        Dim ischeckState As CheckState = CheckState.Unchecked

                        ' Worked example with three database selections, where the rule is
                        ' attached on the first and third: the first gives Checked; the second is
                        ' missing and not Unchecked, so it becomes Indeterminate; the third sees
                        ' Indeterminate, which is not Checked, so it stays Indeterminate.
                        ' Attachments on all three give Checked, and on none give Unchecked.
                        Select Case colSelectedItems(0).SelectionType

                            Case TreeSelection.TreeSelectionTypeEnum.Database
                                CType(usrChildRule, usrRuleLine).AllowAttachments = True

                                For Each objSelection As TreeSelection In colSelectedItems
                                    If colRuleAttach(CType(usrChildRule, usrRuleLine).RuleCategory, CType(usrChildRule, usrRuleLine).RuleName, objSelection.ServerName, objSelection.DatabaseName) Is Nothing Then
                                        If blnAllServersDatabase Then
                                            ischeckState = CheckState.Unchecked
                                            blnAllServersDatabase = False
                                        ElseIf Not (ischeckState = CheckState.Unchecked) Then
                                            ischeckState = CheckState.Indeterminate
                                        End If
                                    Else
                                        If blnAllServersDatabase Then
                                            ischeckState = CheckState.Checked
                                            blnAllServersDatabase = False
                                        ElseIf Not (ischeckState = CheckState.Checked) Then
                                            ischeckState = CheckState.Indeterminate
                                        End If
                                    End If
                                Next

                            ' A non-database first selection disables attachments on the line and
                            ' clears its check.
                            Case Else
                                CType(usrChildRule, usrRuleLine).AllowAttachments = False
                                ischeckState = CheckState.Unchecked

                        End Select
                        ' Applied once per line, after every selection has been folded into one
                        ' state.
                        CType(usrChildRule, usrRuleLine).RuleCheck = ischeckState
                    End If
                Next
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally
            Me.pnlContent.ResumeLayout()
        End Try

    End Sub

    ''' <summary>
    ''' Gives callers direct access to the panel holding the rule lines and any placeholder.
    ''' </summary>
    Public ReadOnly Property ContentPanel() As Panel
        Get
            Return Me.pnlContent
        End Get
    End Property


    ''' <summary>
    ''' Returns the first exact-type usrRuleLine whose RuleName equals the argument. It returns
    ''' Nothing when there is no match or the scan throws.
    ''' </summary>
    Private Function GetRuleControl(ByVal strRuleName As String) As usrRuleLine

        'loop through the rule controls until we find the matching rule
        Try
            For Each usrChildRule As Control In Me.pnlContent.Controls
                If usrChildRule.GetType Is GetType(usrRuleLine) AndAlso CType(usrChildRule, usrRuleLine).RuleName = strRuleName Then
                    Return CType(usrChildRule, usrRuleLine)
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

#End Region


End Class
