' Edits an existing SQL Agent job step or adds a new one to a named job on a named server. Each
' constructor stores the server, job and step names and then calls InitializeStepControls. That
' method loads the job, and the step when one is named, from Servers, and fills the combos and
' inputs with stored values or defaults. It then runs the enable handlers so dependent controls
' match the selections. The Step* properties turn the control contents back into trimmed strings,
' enum values and integers, which BtnOk_Click reads to update the step or add it to the job.
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro

Public Class ezmsJobStep
#Region "Defaults, constructors, destructors"

    ''' <summary>
    ''' Set only by the constructors and read through the RequestingX properties, so the names stay
    ''' fixed for the life of the dialog.
    ''' </summary>
    Private m_strServerName As String
    Private m_strJobName As String
    ''' <summary>
    ''' An empty value here means a new step is being added, and InitializeStepControls takes its
    ''' add branch. In VB a Nothing string also compares equal to "", so the parameterless
    ''' constructor lands on the same branch.
    ''' </summary>
    Private m_strStepName As String

    Private ReadOnly Property RequestingServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property

    Private ReadOnly Property RequestingJobName() As String
        Get
            Return m_strJobName
        End Get
    End Property

    Private ReadOnly Property RequestingStepName() As String
        Get
            Return m_strStepName
        End Get
    End Property

    'Constructor
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.InitializeStepControls()
    End Sub

    'Constructor
    Public Sub New(ByVal strServerName As String, ByVal strJobName As String, ByVal strStepName As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_strServerName = strServerName
        m_strJobName = strJobName
        m_strStepName = strStepName

        ' The job name appears in brackets, e.g. job Nightly gives "Job: [Nightly]".
        Me.Title = "Edit Job Step"
        Me.SubTitle = "Job: [" & Me.RequestingJobName & "]"

        Me.InitializeStepControls()
    End Sub

    'Constructor
    Public Sub New(ByVal strServerName As String, ByVal strJobName As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        m_strServerName = strServerName
        m_strJobName = strJobName
        ' Setting the step name to an empty string puts InitializeStepControls in add mode.
        m_strStepName = ""

        Me.Title = "Add New Job Step"
        Me.SubTitle = "Job: [" & Me.RequestingJobName & "]"

        Me.InitializeStepControls()
    End Sub

#End Region

#Region "Form load"

    ''' <summary>
    ''' The whole body is in one Try. If any lookup or fill throws, the error is logged, the
    ''' remaining controls keep whatever was set so far, and the Finally block still syncs the
    ''' enabled states.
    ''' </summary>
    Private Sub InitializeStepControls()
        Try
            Dim job As SqlJob
            Dim dbEntryStep As SqlJobStep = Nothing
            ' The edit branch below uses job without a check, while the add branch allows it to be
            ' Nothing.
            job = CType(Servers(Me.RequestingServerName), SQLServerBASE).Agent.SqlJobs.Job(Me.RequestingJobName)

            ' The step is looked up through the same Servers chain as the job, not through the job
            ' variable.
            If Not Me.RequestingStepName = "" Then
                dbEntryStep = CType(Servers(Me.RequestingServerName), SQLServerBASE).Agent.SqlJobs.Job(Me.RequestingJobName).Steps.Step(Me.RequestingStepName)
            End If

            ' Items are the enum names as strings. The Step* properties and the change handlers
            ' match on these exact strings, so renaming an enum member breaks the round trip.
            Me.cmbType.Items.Clear()
            Me.cmbType.Items.Add(SqlJobStep.StepSubSystemEnum.CmdExec.ToString())
            Me.cmbType.Items.Add(SqlJobStep.StepSubSystemEnum.TSQL.ToString())
            If Not dbEntryStep Is Nothing Then
                Me.cmbType.SelectedItem = dbEntryStep.SubSystem.ToString()
            Else
                ' New steps default to TSQL, which also enables the database controls through
                ' cmbType_SelectedIndexChanged.
                Me.cmbType.SelectedItem = SqlJobStep.StepSubSystemEnum.TSQL.ToString()
            End If

            Me.cmbOnSuccessAction.Items.Clear()
            ' Each action list puts its own default first: QuitJobReportingSuccess for success
            ' here, and QuitJobReportingFailure for failure below.
            Me.cmbOnSuccessAction.Items.Add(SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess.ToString())
            Me.cmbOnSuccessAction.Items.Add(SqlJobStep.OnStepActionEnum.QuitJobReportingFailure.ToString())
            Me.cmbOnSuccessAction.Items.Add(SqlJobStep.OnStepActionEnum.GoToNextStep.ToString())
            Me.cmbOnSuccessAction.Items.Add(SqlJobStep.OnStepActionEnum.GoToStep.ToString())
            If Not dbEntryStep Is Nothing Then
                Me.cmbOnSuccessAction.SelectedItem = dbEntryStep.OnSuccessAction.ToString()
            Else
                Me.cmbOnSuccessAction.SelectedItem = SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess.ToString()
            End If

            Me.cmbOnFailAction.Items.Clear()
            Me.cmbOnFailAction.Items.Add(SqlJobStep.OnStepActionEnum.QuitJobReportingFailure.ToString())
            Me.cmbOnFailAction.Items.Add(SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess.ToString())
            Me.cmbOnFailAction.Items.Add(SqlJobStep.OnStepActionEnum.GoToNextStep.ToString())
            Me.cmbOnFailAction.Items.Add(SqlJobStep.OnStepActionEnum.GoToStep.ToString())
            If Not dbEntryStep Is Nothing Then
                Me.cmbOnFailAction.SelectedItem = dbEntryStep.OnFailAction.ToString()
            Else
                Me.cmbOnFailAction.SelectedItem = SqlJobStep.OnStepActionEnum.QuitJobReportingFailure.ToString()
            End If

            If Not dbEntryStep Is Nothing Then

                Me.txtStepName.Text = dbEntryStep.Name
                Me.txtCommand.Text = dbEntryStep.Command

                Try
                    ' NumericUpDown keeps its default 0 to 100 range unless a stored value is
                    ' larger, in which case the maximum is raised to hold it.
                    If CDec(dbEntryStep.RetryAttempts) > Me.numRetryAttempts.Maximum Then Me.numRetryAttempts.Maximum = CDec(dbEntryStep.RetryAttempts)
                    Me.numRetryAttempts.Value = CDec(dbEntryStep.RetryAttempts)
                Catch ex As Exception
                    ' Any failure converting or assigning the stored attempts count falls back to
                    ' 0, which also disables the interval controls.
                    Me.numRetryAttempts.Value = 0
                End Try

                Try
                    If CDec(dbEntryStep.RetryInterval) > Me.numRetryInterval.Maximum Then Me.numRetryInterval.Maximum = CDec(dbEntryStep.RetryInterval)
                    Me.numRetryInterval.Value = CDec(dbEntryStep.RetryInterval)
                Catch ex As Exception
                    Me.numRetryInterval.Value = 0
                End Try

                Me.cmbOnFailStep.Items.Clear()
                Me.cmbOnSuccessStep.Items.Clear()

                ' Only other steps are offered as jump targets, so a step cannot be picked as its
                ' own GoToStep target. Names are compared to exclude the step being edited.
                For Each dbStep As SqlJobStep In job.Steps
                    If Not dbStep.Name = dbEntryStep.Name Then
                        Me.cmbOnFailStep.Items.Add(dbStep.Name)
                        Me.cmbOnSuccessStep.Items.Add(dbStep.Name)
                    End If
                Next

                ' The Enabled values set in these blocks are overwritten by the action handlers
                ' run in Finally, which enable the target lists only when the action is GoToStep.
                If Me.cmbOnSuccessStep.Items.Count = 0 Then
                    Me.cmbOnSuccessStep.Enabled = False
                Else
                    Me.cmbOnSuccessStep.Enabled = True
                    If dbEntryStep.OnSuccessAction = SqlJobStep.OnStepActionEnum.GoToStep Then
                        ' The stored target is an Id, so its name is looked up to find the combo
                        ' entry. If that name is not among the listed steps, for example because
                        ' it is this step's own name, the first entry is chosen instead.
                        If Me.cmbOnSuccessStep.Items.Contains(job.Steps.Step(dbEntryStep.OnSuccessStepId).Name) Then
                            Me.cmbOnSuccessStep.SelectedItem = job.Steps.Step(dbEntryStep.OnSuccessStepId).Name
                        Else
                            Me.cmbOnSuccessStep.SelectedIndex = 0
                        End If
                    End If
                End If

                If Me.cmbOnFailStep.Items.Count = 0 Then
                    Me.cmbOnFailStep.Enabled = False
                Else
                    Me.cmbOnFailStep.Enabled = True
                    If dbEntryStep.OnFailAction = SqlJobStep.OnStepActionEnum.GoToStep Then
                        If Me.cmbOnFailStep.Items.Contains(job.Steps.Step(dbEntryStep.OnFailStepId).Name) Then
                            Me.cmbOnFailStep.SelectedItem = job.Steps.Step(dbEntryStep.OnFailStepId).Name
                        Else
                            Me.cmbOnFailStep.SelectedIndex = 0
                        End If
                    End If
                End If

                Me.cmbDatabase.Items.Clear()
                ' Databases come from the server the job reports, cast to a dictionary, and are
                ' listed in the order of its Values.
                For Each dbDatabase As Database In CType(Servers(job.ServerName).Databases, Dictionary(Of String, Database)).Values
                    Me.cmbDatabase.Items.Add(dbDatabase.Name)
                Next

                If Me.cmbDatabase.Items.Contains(dbEntryStep.DatabaseName) Then
                    Me.cmbDatabase.SelectedItem = dbEntryStep.DatabaseName
                Else
                    ' The stored database is kept when it still exists. Otherwise the first entry
                    ' is used, and with no databases this assignment throws and lands in the outer
                    ' Catch.
                    Me.cmbDatabase.SelectedIndex = 0
                End If

            Else
                'We are adding a new step.
                Me.txtStepName.Text = ""
                Me.txtCommand.Text = ""
                Me.numRetryAttempts.Value = 0
                Me.numRetryInterval.Value = 0

                Me.cmbOnFailStep.Items.Clear()
                Me.cmbOnSuccessStep.Items.Clear()

                ' Every existing step is a possible target, because the new step is not in the job
                ' yet.
                If Not job Is Nothing Then
                    For Each dbStep As SqlJobStep In job.Steps
                        Me.cmbOnFailStep.Items.Add(dbStep.Name)
                        Me.cmbOnSuccessStep.Items.Add(dbStep.Name)
                    Next
                End If

                If Me.cmbOnSuccessStep.Items.Count = 0 Then
                    Me.cmbOnSuccessStep.Enabled = False
                Else
                    Me.cmbOnSuccessStep.Enabled = True
                    ' The first step is preselected, but it only takes effect if the action is
                    ' switched to GoToStep.
                    Me.cmbOnSuccessStep.SelectedIndex = 0
                End If

                If Me.cmbOnFailStep.Items.Count = 0 Then
                    Me.cmbOnFailStep.Enabled = False
                Else
                    Me.cmbOnFailStep.Enabled = True
                    Me.cmbOnFailStep.SelectedIndex = 0
                End If

                Me.cmbDatabase.Items.Clear()
                If Not job Is Nothing Then
                    For Each dbDatabase As Database In CType(Servers(job.ServerName).Databases, Dictionary(Of String, Database)).Values
                        Me.cmbDatabase.Items.Add(dbDatabase.Name)
                    Next
                Else
                    ' With no job found, the database list comes from the requesting server name
                    ' instead.
                    For Each dbDatabase As Database In CType(Servers(m_strServerName).Databases, Dictionary(Of String, Database)).Values
                        Me.cmbDatabase.Items.Add(dbDatabase.Name)
                    Next
                End If
                ' New steps prefer master when the server lists it.
                If Me.cmbDatabase.Items.Contains("master") Then
                    Me.cmbDatabase.SelectedItem = "master"
                Else
                    Me.cmbDatabase.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            ' The handlers are called directly with Nothing arguments, since none of them reads
            ' sender or e. Running them here makes the label and combo enabled states match the
            ' initial selections, even after an error.
            Me.cmbOnSuccessAction_SelectedIndexChanged(Me, Nothing)
            Me.cmbOnFailAction_SelectedIndexChanged(Me, Nothing)
            Me.numRetryAttempts_ValueChanged(Me, Nothing)
            Me.cmbType_SelectedIndexChanged(Me, Nothing)
        End Try
    End Sub

    Public ReadOnly Property StepName() As String
        Get
            ' Trimmed, so a name made only of spaces reads as empty and is rejected by
            ' BtnOk_Click.
            Return Trim(Me.txtStepName.Text)
        End Get
    End Property

    Public ReadOnly Property StepSubsystem() As SqlJobStep.StepSubSystemEnum
        Get
            ' Only the two strings added in InitializeStepControls are expected. Any other text
            ' maps to TSQL.
            Select Case Trim(Me.cmbType.SelectedItem.ToString)
                Case "TSQL"
                    Return SqlJobStep.StepSubSystemEnum.TSQL
                Case "CmdExec"
                    Return SqlJobStep.StepSubSystemEnum.CmdExec
                Case Else
                    Return SqlJobStep.StepSubSystemEnum.TSQL
            End Select
        End Get
    End Property

    Public ReadOnly Property StepDatabase() As String
        Get
            ' The selected database name is passed to both UpdateJobStep and AddStep.
            Return Trim(Me.cmbDatabase.SelectedItem.ToString)
        End Get
    End Property

    Public ReadOnly Property StepCommand() As String
        Get
            Return Trim(Me.txtCommand.Text)
        End Get
    End Property

    Public ReadOnly Property StepOnSuccessAction() As SqlJobStep.OnStepActionEnum
        Get
            ' Maps the combo text back to the enum. Unknown text falls back to
            ' QuitJobReportingSuccess, the same default chosen for new steps.
            Select Case Me.cmbOnSuccessAction.SelectedItem.ToString
                Case "GoToNextStep"
                    Return SqlJobStep.OnStepActionEnum.GoToNextStep
                Case "GoToStep"
                    Return SqlJobStep.OnStepActionEnum.GoToStep
                Case "QuitJobReportingFailure"
                    Return SqlJobStep.OnStepActionEnum.QuitJobReportingFailure
                Case "QuitJobReportingSuccess"
                    Return SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess
                Case Else
                    Return SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess
            End Select
        End Get
    End Property

    Public ReadOnly Property StepOnSuccessStepName() As String
        Get
            ' The target name is returned only for GoToStep. Otherwise "" is returned, so
            ' BtnOk_Click leaves the success target Id at 0.
            If Me.StepOnSuccessAction = SqlJobStep.OnStepActionEnum.GoToStep Then
                Return Trim(Me.cmbOnSuccessStep.SelectedItem.ToString)
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property StepOnFailAction() As SqlJobStep.OnStepActionEnum
        Get
            ' Unknown text falls back to QuitJobReportingFailure, matching the failure default for
            ' new steps.
            Select Case Me.cmbOnFailAction.SelectedItem.ToString
                Case "GoToNextStep"
                    Return SqlJobStep.OnStepActionEnum.GoToNextStep
                Case "GoToStep"
                    Return SqlJobStep.OnStepActionEnum.GoToStep
                Case "QuitJobReportingFailure"
                    Return SqlJobStep.OnStepActionEnum.QuitJobReportingFailure
                Case "QuitJobReportingSuccess"
                    Return SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess
                Case Else
                    Return SqlJobStep.OnStepActionEnum.QuitJobReportingFailure
            End Select
        End Get
    End Property

    Public ReadOnly Property StepOnFailStepName() As String
        Get
            ' As with the success target, any action other than GoToStep yields "" and a target Id
            ' of 0.
            If Me.StepOnFailAction = SqlJobStep.OnStepActionEnum.GoToStep Then
                Return Trim(Me.cmbOnFailStep.SelectedItem.ToString)
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property StepRetryAttempts() As Integer
        Get
            ' NumericUpDown.Value is Decimal and is rounded to Integer by CInt.
            Return CInt(Me.numRetryAttempts.Value)
        End Get
    End Property

    Public ReadOnly Property StepRetryInterval() As Integer
        Get
            ' The interval is forced to 0 whenever attempts is 0, matching the disabled interval
            ' control. Attempts 0 with an interval of 5 on screen gives 0.
            If Me.StepRetryAttempts = 0 Then Return 0
            Return CInt(Me.numRetryInterval.Value)
        End Get
    End Property

#End Region

#Region "Form control event handlers"

    ''' <summary>
    ''' The success target label and combo are enabled only while the action is GoToStep. The same
    ''' enum ToString text is used to fill the list, so the comparison matches.
    ''' </summary>
    Private Sub cmbOnSuccessAction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOnSuccessAction.SelectedIndexChanged
        Try
            Select Case Me.cmbOnSuccessAction.SelectedItem.ToString
                Case SqlJobStep.OnStepActionEnum.GoToStep.ToString
                    Me.lblOnSuccessStepTitle.Enabled = True
                    Me.cmbOnSuccessStep.Enabled = True
                Case Else
                    Me.lblOnSuccessStepTitle.Enabled = False
                    Me.cmbOnSuccessStep.Enabled = False
            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the success handler for the failure action and its target controls.
    ''' </summary>
    Private Sub cmbOnFailAction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOnFailAction.SelectedIndexChanged
        Try
            Select Case Me.cmbOnFailAction.SelectedItem.ToString
                Case SqlJobStep.OnStepActionEnum.GoToStep.ToString
                    Me.lblOnFailStepTitle.Enabled = True
                    Me.cmbOnFailStep.Enabled = True
                Case Else
                    Me.lblOnFailStepTitle.Enabled = False
                    Me.cmbOnFailStep.Enabled = False
            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' The interval label and input are usable only when at least one retry is set.
    ''' </summary>
    Private Sub numRetryAttempts_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numRetryAttempts.ValueChanged
        Me.lblRetryIntervalTitle.Enabled = Not (Me.numRetryAttempts.Value = 0)
        Me.numRetryInterval.Enabled = Not (Me.numRetryAttempts.Value = 0)
    End Sub

#End Region

#Region "Add step"

    ''' <summary>
    ''' Any exception, including the empty name check below, is logged through
    ''' ActivityLogger.Exception with an extra True argument and skips MyBase.BtnOk_Click. Only a
    ''' save that returns normally reaches the base click.
    ''' </summary>
    Protected Overrides Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            If Me.StepName = "" Then Throw New Exception("Invalid step name")

            If Me.StepCommand = "" Then
                ' MsgBox returns MsgBoxResult, whose No shares the value 7 with DialogResult.No,
                ' so a No answer matches. Answering No leaves without saving or calling the base
                ' click.
                Dim dlgResult As DialogResult = MsgBox("The step command is empty, are you sure you wish to continue?", MsgBoxStyle.YesNo)
                If dlgResult = DialogResult.No Then Exit Sub
            End If

            Dim job As SqlJob
            Dim dbEntryStep As SqlJobStep

            job = CType(Servers(Me.RequestingServerName), SQLServerBASE).Agent.SqlJobs.Job(Me.RequestingJobName)

            ' Whether the step is updated or added depends on whether this lookup finds a step,
            ' not on the requesting name itself.
            dbEntryStep = job.Steps.Step(Me.RequestingStepName)

            If Not dbEntryStep Is Nothing Then
                Dim intOnSuccessStepId As Integer
                Dim intOnFailStepId As Integer

                ' The Integer Ids start at 0 and stay 0 when there is no target name or the named
                ' step is not found. For example, GoToNextStep gives "" and therefore Id 0.
                If Not Me.StepOnSuccessStepName = "" Then
                    If Not job.Steps.Step(Me.StepOnSuccessStepName) Is Nothing Then
                        intOnSuccessStepId = job.Steps.Step(Me.StepOnSuccessStepName).Id
                    Else
                        intOnSuccessStepId = 0
                    End If
                End If

                If Not Me.StepOnFailStepName = "" Then
                    If Not job.Steps.Step(Me.StepOnFailStepName) Is Nothing Then
                        intOnFailStepId = job.Steps.Step(Me.StepOnFailStepName).Id
                    Else
                        intOnFailStepId = 0
                    End If
                End If

                ' UpdateJobStep takes the database before the command and each target Id before
                ' its action, an argument order that differs from AddStep below.
                dbEntryStep.UpdateJobStep(Me.StepName, Me.StepSubsystem, Me.StepDatabase, Me.StepCommand, intOnSuccessStepId, Me.StepOnSuccessAction, intOnFailStepId, Me.StepOnFailAction, Me.StepRetryAttempts, Me.StepRetryInterval)

            Else
                Dim intOnSuccessStepId As Integer = 0
                Dim intOnFailStepId As Integer
                If Not Me.StepOnSuccessStepName = "" Then
                    If Not job.Steps.Step(Me.StepOnSuccessStepName) Is Nothing Then
                        intOnSuccessStepId = job.Steps.Step(Me.StepOnSuccessStepName).Id
                    End If
                End If

                If Not Me.StepOnFailStepName = "" Then
                    If Not job.Steps.Step(Me.StepOnFailStepName) Is Nothing Then
                        intOnFailStepId = job.Steps.Step(Me.StepOnFailStepName).Id
                    End If
                End If

                ' AddStep takes each action before its Id and the database after the failure Id.
                ' The "" and trailing 0 fill parameters that the dialog does not expose.
                job.Steps.AddStep(Me.StepName, Me.StepSubsystem, Me.StepCommand, Me.StepOnSuccessAction, intOnSuccessStepId, Me.StepOnFailAction, intOnFailStepId, Me.StepDatabase, "", Me.StepRetryAttempts, Me.StepRetryInterval, 0)
            End If

            MyBase.BtnOk_Click(sender, e)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

    Private Sub cmbType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbType.SelectedIndexChanged
        Try
            ' The database controls apply only to TSQL steps. SelectedItem is an Object compared
            ' to a string, and the empty Catch ignores any failure, such as no selection.
            Me.lblDatabaseTitle.Enabled = (Me.cmbType.SelectedItem = "TSQL")
            Me.cmbDatabase.Enabled = (Me.cmbType.SelectedItem = "TSQL")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Set by a KeyDown with Control held and read by the next KeyDown. Any key pressed without
    ''' Control, and keys other than A, clear it.
    ''' </summary>
    Dim m_bolCtrlClicked As Boolean = False
    ''' <summary>
    ''' Ctrl shortcuts are handled in two KeyDowns. Pressing Ctrl raises a KeyDown with Control set,
    ''' which sets the flag through the ElseIf. A following A with Ctrl still held selects all and
    ''' keeps the flag, so C can then copy the selection to the clipboard, which clears the flag.
    ''' </summary>
    Private Sub txtCommand_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCommand.KeyDown
        Try

            ' Releasing Control between keys clears the flag, so the next Ctrl press starts the
            ' sequence again.
            m_bolCtrlClicked = m_bolCtrlClicked AndAlso e.Control
            If m_bolCtrlClicked Then
                Select Case e.KeyCode
                    Case Keys.A
                        Me.txtCommand.SelectAll()
                    Case Keys.C
                        Clipboard.SetDataObject(Me.txtCommand.SelectedText)
                        m_bolCtrlClicked = False
                    Case Else
                        m_bolCtrlClicked = False
                End Select
            ElseIf e.Control Then
                m_bolCtrlClicked = True
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
