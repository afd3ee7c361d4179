''' <summary>
''' A user control that shows one maintenance rule as a single row, with its name as a checkbox, its
''' description, and icons for the schedule, editing, deleting and listing attached databases. The
''' constructor stores the owning form and the rule, sets the icon visibility, then fills the labels
''' and tooltips through LoadRuleValues. The checkbox's tri-state value shows whether the rule is
''' attached to all, some or none of the selected databases, and every change is reported through
''' AttachmentChanged. Editing reloads the row in place, while deleting raises RefreshScreen so the
''' owner can rebuild its list.
''' </summary>
Public Class usrRuleLine

#Region "Members"

    ''' <summary>
    ''' Set only in the constructor; every Rule* property and handler reads through it.
    ''' </summary>
    Private m_objRule As Engine.Pro.MaintenanceRule

#End Region

#Region "Event and Dealgates"

    ''' <summary>
    ''' Passes the control itself, so the handler can read Rule and RuleCheck from the row that
    ''' changed.
    ''' </summary>
    Public Event AttachmentChanged(ByRef usrRule As usrRuleLine)
    ''' <summary>
    ''' Raised after the delete dialog closes, whatever its outcome, so the owner can reload its
    ''' rule list.
    ''' </summary>
    Public Event RefreshScreen()

#End Region

#Region "Properties"

    ''' <summary>
    ''' Because VB names are case-insensitive, a handler parameter named sender would hide this
    ''' property, which is why lblAttached_Click calls its parameter eventSender.
    ''' </summary>
    Private ReadOnly Property Sender() As frmRuleAttach
        Get
            Return m_objSender
        End Get
    End Property
    ''' <summary>
    ''' The owning form, whose ToolTipAttach popup is shared by every row that uses the same form.
    ''' </summary>
    Private m_objSender As frmRuleAttach


    ''' <summary>
    ''' Determine if the schedule should be shown
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShowSchedule() As Boolean
        Get
            Return lblSchedule.Visible
        End Get
        Set(ByVal value As Boolean)
            lblSchedule.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Determine if the Edit should be shown
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShowEdit() As Boolean
        Get
            Return lblRuleEdit.Visible
        End Get
        Set(ByVal value As Boolean)
            lblRuleEdit.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the rule object this control shows
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Rule() As Engine.Pro.MaintenanceRule
        Get
            Return m_objRule
        End Get
    End Property

#End Region

#Region "Functions and Methods"

    ''' <summary>
    ''' Default constructor given an assocaited rule object
    ''' </summary>
    ''' <param name="objRule"></param>
    ''' <param name="bolShowSchedule">Determines if the 'schedule view' icon should be shown</param>
    ''' <param name="bolShowEdit">Determined if the 'edit' icon should be shown</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef objSender As frmRuleAttach, ByRef objRule As Engine.Pro.MaintenanceRule, Optional ByVal bolShowSchedule As Boolean = True, Optional ByVal bolShowEdit As Boolean = True)
        InitializeComponent()
        m_objSender = objSender
        ' Docking to the top lets several rows stack vertically in one container.
        Me.Dock = DockStyle.Top
        m_objRule = objRule
        ' Both icon flags must be set before LoadRuleValues, because it sets the schedule tooltip
        ' only when lblSchedule is visible.
        ShowSchedule = bolShowSchedule
        ShowEdit = bolShowEdit
        LoadRuleValues()
    End Sub

    Private Sub LoadRuleValues()
        Try
            Me.chkRuleName.Text = Rule.Name
            Me.lblRuleDescription.Text = Rule.Description
            Dim strSummary As String = ""
            ' Stays empty when the rule has no schedule, so the schedule tooltip is then blank.
            If Not Rule.Schedule Is Nothing Then strSummary = "Rule schedule: " & vbNewLine & RenderText(Rule.Schedule.Description, 80)
            If lblSchedule.Visible Then ToolTip1.SetToolTip(lblSchedule, strSummary)
            ToolTip1.SetToolTip(lblRuleDescription, RenderText(Me.lblRuleDescription.Text, 80))
            ToolTip1.SetToolTip(lblDelete, "Delete rule (" & Rule.Name & ")")
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the category of the rule as specified by the rule object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property RuleCategory() As Engine.Pro.MaintenanceRule.RuleCategoryEnum
        Get
            Return Rule.Category
        End Get
    End Property

    ''' <summary>
    ''' Returns the name of the rule as specified by the rule object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property RuleName() As String
        Get
            Return Rule.Name
        End Get
    End Property

    ''' <summary>
    ''' Returns the description of the rule as specified by the rule object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property RuleDescription() As String
        Get
            Return Rule.Description
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the checkstate of this rule
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RuleCheck() As CheckState
        Get
            Return chkRuleName.CheckState
        End Get
        Set(ByVal value As CheckState)
            chkRuleName.CheckState = value
            ' The handler is called directly because going from Checked to Indeterminate leaves
            ' Checked as True, so CheckedChanged does not fire. When the new value does flip
            ' Checked, the handler runs twice and AttachmentChanged is raised twice; it is also
            ' raised when the value is unchanged.
            chkRuleName_CheckedChanged(Me, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Disables/Enables the capability to change the attachment
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AllowAttachments() As Boolean
        Get
            Return chkRuleName.Enabled
        End Get
        Set(ByVal value As Boolean)
            chkRuleName.Enabled = value
        End Set
    End Property

    Private Sub chkRuleName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRuleName.CheckedChanged
        Try

            ' Colours the row by attachment state: yellow for all selected databases, orange for
            ' some, transparent for none.
            Select Case chkRuleName.CheckState
                Case CheckState.Checked
                    Me.BackColor = Color.Yellow
                    ToolTip1.SetToolTip(chkRuleName, "Currently attached to ALL selected databases")
                Case CheckState.Indeterminate
                    Me.BackColor = Color.Orange
                    ToolTip1.SetToolTip(chkRuleName, "Currently attached to SOME of the selected databases")
                Case CheckState.Unchecked
                    Me.BackColor = Color.Transparent
                    ToolTip1.SetToolTip(chkRuleName, Nothing)
            End Select
            ' Raised for user clicks and for RuleCheck assignments alike.
            RaiseEvent AttachmentChanged(Me)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub lblRuleEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblRuleEdit.Click
        Try
            Dim wizRule As ezsmWizard
            wizRule = New ezsmWizard(Me.ParentForm)
            ' The wizard locates the rule by category and name rather than by this object.
            wizRule.EditMaintenanceRule(RuleCategory, RuleName)
            ' The cache is cleared and the row's text and tooltips are read again from the same
            ' rule object; the row itself is not recreated.
            Rule.ClearActionCache()
            LoadRuleValues()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub lblDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDelete.Click
        Try
            Dim drAns As DialogResult, frRule As frmActionDeleteRule

            ' MsgBox returns a MsgBoxResult, and it compares equal to DialogResult.Yes because
            ' both enums give Yes the value 6.
            drAns = MsgBox("Are you sure you wish to delete the rule """ & Rule.Name & """?" & vbNewLine & _
                           "(All databases attached to this rule will be detached)", MsgBoxStyle.YesNo)

            If drAns = DialogResult.Yes Then

                ' Default-settings rules need a second confirmation. Both branches then run the
                ' same delete dialog and raise RefreshScreen.
                If Rule.IsSQLManageDefaultRule Then
                    Dim ans2 As DialogResult = MsgBox("This rule is an AlneTro SQL default settings rule, are you sure you wish to delete it?" & vbNewLine & _
                               "(Deleting this rule might affect automatic definition actions on your AlneTro SQL system)", MsgBoxStyle.YesNo)
                    If ans2 = DialogResult.Yes Then
                        frRule = New frmActionDeleteRule(Rule.Category, Rule.Name)
                        frRule.ShowDialog(Me)
                        frRule.Dispose()
                        RaiseEvent RefreshScreen()
                    End If
                Else
                    frRule = New frmActionDeleteRule(Rule.Category, Rule.Name)
                    frRule.ShowDialog(Me)
                    frRule.Dispose()
                    RaiseEvent RefreshScreen()
                End If

            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub lblAttached_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles lblAttached.Click
        Try

            Dim TBoxLocation As Point

            ' Closing the form-wide popup first keeps at most one attachment list open.
            If Sender.ToolTipAttach IsNot Nothing Then Sender.ToolTipAttach.Close()

            ' The arguments are evaluated before the assignment, so usrToolTipDatabaseAttachment
            ' receives the popup that was just closed, or Nothing on the first click, not the new
            ' one.
            Sender.ToolTipAttach = New frmTooltip(RuleName, New usrToolTipDatabaseAttachment(Sender.ToolTipAttach, RuleName, RuleCategory), "Currently attached databases", 7)

            ' Places the popup so its bottom-right corner sits at the cursor, in screen
            ' coordinates. For example, with the mouse at (100, 50) and a 300 by 200 popup, the
            ' result is (-200, -150), which the next lines clamp to (0, 0).
            TBoxLocation.X = MousePosition.X - Sender.ToolTipAttach.Width
            TBoxLocation.Y = MousePosition.Y - Sender.ToolTipAttach.Height

            If TBoxLocation.X < 0 Then TBoxLocation.X = 0
            If TBoxLocation.Y < 0 Then TBoxLocation.Y = 0

            Sender.ToolTipAttach.Location = TBoxLocation

            Sender.ToolTipAttach.Show()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

End Class
