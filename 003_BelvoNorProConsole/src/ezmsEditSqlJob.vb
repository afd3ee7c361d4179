Option Strict On

Imports System.Drawing
Imports System.ComponentModel
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base

Public Class ezmsEditSqlJob

#Region "Enumerators"

    Public Enum EditJobStartTabEnum
        General
        Steps
        Schedules
        History
    End Enum

#End Region

#Region "Constants"

    ''' <summary>
    ''' SetMultiJobValues treats a field still equal to one of these texts as unchanged. Both the
    ''' display and the check use these constants, so they must stay distinct from any real
    ''' category, owner or description.
    ''' </summary>
    Private Const c_strMultiJobDesc As String = "- ENTER MULTIPLE JOBS DESCRIPTION -"
    Private Const c_strMultiCategory As String = "- SELECT CATEGORY -"
    Private Const c_strMultiOwnerSelect As String = "- SELECT OWNER -"


#End Region

#Region "Private Members"

    Private m_colJobs As SqlJobCollection
    Private m_objJob As SqlJob
    Private m_strServerName As String
    Private m_bolLoading As Boolean = True
    Private m_trdHistory As System.Threading.Thread
    Private m_enuEditJobStartTab As EditJobStartTabEnum = EditJobStartTabEnum.General
    Private m_objToolTip As frmTooltip
    Private m_enuHistorySortOrder As ListViewSorter.SortOrderEnum = ListViewSorter.SortOrderEnum.ASC
    Private m_bolIsNewJob As Boolean
    Private m_bolIsExistingJob As Boolean


#End Region

#Region "Properties"

    Public Property IsExistingJob() As Boolean
        Get
            Return m_bolIsExistingJob
        End Get

        Set(ByVal value As Boolean)
            m_bolIsExistingJob = value
        End Set
    End Property

    Public Property IsNewJob() As Boolean
        Get
            Return m_bolIsNewJob
        End Get

        Set(ByVal value As Boolean)
            m_bolIsNewJob = value
        End Set
    End Property

    Public Property StartTab() As EditJobStartTabEnum
        Get
            Return m_enuEditJobStartTab
        End Get

        Set(ByVal value As EditJobStartTabEnum)
            m_enuEditJobStartTab = value
        End Set
    End Property

#End Region

#Region "Private Properties"

    Private ReadOnly Property JobsCollection() As SqlJobCollection
        Get
            Return m_colJobs
        End Get
    End Property

    Private ReadOnly Property Job() As SqlJob
        Get
            Return m_objJob
        End Get
    End Property

    Private ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property

#End Region

#Region "Constructors"
    ''' <summary>
    ''' With no server and no job, the first server is picked and the step, schedule and history
    ''' lists stay empty.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        Me.Title = "Create New Job"
        Me.SubTitle = "Add a new SQL Agent job"

        m_strServerName = ""
        Me.PopulateServers()
        Me.LoadJobInformation()
        Me.LoadJobSteps()
        Me.UpdateJobSchedulesList()
        Me.UpdateJobHistory()

        m_bolLoading = False

    End Sub

    ''' <summary>
    ''' bolNewJob sets IsNewJob, which makes Add Step create the job on the server before adding its
    ''' first step.
    ''' </summary>
    Public Sub New(ByVal strServerName As String, ByVal bolNewJob As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        Me.Title = "Create New Job"
        Me.SubTitle = "Add a new SQL Agent job"

        m_strServerName = strServerName
        m_bolIsNewJob = bolNewJob


        Me.PopulateServers()
        Me.LoadJobInformation()
        Me.LoadJobSteps()
        Me.UpdateJobSchedulesList()
        Me.UpdateJobHistory()

        m_bolLoading = False

    End Sub

    ''' <summary>
    ''' In multi-job mode m_objJob stays Nothing and PopulateServers is not called, so nothing on
    ''' this path reads JobServerName.
    ''' </summary>
    Public Sub New(ByVal colJobs As SqlJobCollection)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False


        m_colJobs = colJobs

        Me.Title = "Edit Multiple Jobs Details"
        Me.SubTitle = "Modify mail properties for MULTIPLE selected jobs."

        Me.LoadMultiJobValues()


        m_bolLoading = False

    End Sub

    ''' <summary>
    ''' Multi-job mode shows only the General tab. Each field starts at a placeholder, or
    ''' Indeterminate for the check box. SetMultiJobValues leaves a field alone on every job while
    ''' it still holds that placeholder.
    ''' </summary>
    Private Sub LoadMultiJobValues()

        Try
            ' Delete tabs
            Me.tabEditJob.TabPages.Remove(Me.tabHistory)
            Me.tabEditJob.TabPages.Remove(Me.tabSteps)
            Me.tabEditJob.TabPages.Remove(Me.tabSchedules)

            ' Hide server values
            Me.grpServer.Visible = False

            ' Setup general values
            Me.txtJobName.Text = "- MULTIPLE SELECTED JOBS -"
            Me.lblJobCreated.Text = "N/A"
            Me.lblJobLastModified.Text = "N/A"
            ' The name box is disabled but keeps a non-empty text, so the JobName check in
            ' BtnOk_Click passes in this mode.
            Me.txtJobName.Enabled = False
            Me.chkJobEnabled.CheckState = Windows.Forms.CheckState.Indeterminate
            Me.txtJobDescription.Text = c_strMultiJobDesc

            ' Setup drop downs
            If Me.JobsCollection.Count > 0 Then
                ' Category and owner lists come from the first job's server only. With no jobs the
                ' drop-downs stay empty.
                Me.PopulateJobCategories(Me.JobsCollection.Job(0).ServerName)
                ' The placeholder is added after populating because PopulateJobCategories clears
                ' the list first.
                Me.cmbJobCategory.Items.Add(c_strMultiCategory)
                Me.cmbJobCategory.SelectedItem = c_strMultiCategory
                Me.PopulateJobOwners(Me.JobsCollection.Job(0).ServerName)
                Me.cmbJobOwner.Items.Add(c_strMultiOwnerSelect)
                Me.cmbJobOwner.SelectedItem = c_strMultiOwnerSelect
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' objJob must not be Nothing, because its ServerName is read at once. With bolExistingJob the
    ''' dialog makes a copy: the target server can be chosen, and the step and schedule groups are
    ''' locked because BtnOk_Click copies them from the source job.
    ''' </summary>
    Public Sub New(ByVal objJob As SqlJob, Optional ByVal bolExistingJob As Boolean = False)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        m_bolIsExistingJob = bolExistingJob
        m_objJob = objJob
        m_strServerName = Me.Job.ServerName
        Me.Title = "Edit Job On Server '" & Me.ServerName & "'"
        Me.SubTitle = "Edit existing job: '" & Me.Job.Name & "'"
        If bolExistingJob Then
            Me.cmbServerName.Enabled = True
            Me.grpJobSteps.Enabled = False
            Me.grpJobSchedule.Enabled = False
        End If


        ' Populate available servers
        Me.PopulateServers()

        ' Populate information from job
        Me.LoadJobInformation()

        ' Populate job steps
        Me.LoadJobSteps()

        ' Populate schedules list
        Me.UpdateJobSchedulesList()

        ' Populate job history
        Me.UpdateJobHistory()

        m_bolLoading = False

    End Sub

#End Region

#Region "Public Read-Only Properties"

    ''' <summary>
    ''' Throws NullReferenceException when no server is selected, and JobCategory and JobOwner do
    ''' the same. Callers run inside Try blocks.
    ''' </summary>
    Public ReadOnly Property JobServerName() As String
        Get
            Return Trim(cmbServerName.SelectedItem.ToString)
        End Get
    End Property

    Public ReadOnly Property JobName() As String
        Get
            Return Trim(txtJobName.Text)
        End Get
    End Property

    Public ReadOnly Property JobEnabled() As Boolean
        Get
            Return Me.chkJobEnabled.Checked
        End Get
    End Property
    Public ReadOnly Property JobCategory() As String
        Get
            Return Trim(cmbJobCategory.SelectedItem.ToString)
        End Get
    End Property

    Public ReadOnly Property JobOwner() As String
        Get
            Return Trim(cmbJobOwner.SelectedItem.ToString)
        End Get
    End Property

    Public ReadOnly Property JobDescription() As String
        Get
            Return Trim(txtJobDescription.Text)
        End Get
    End Property

    ''' <summary>
    ''' Returns "" when nothing is selected. BtnOk_Click then falls back to start step id 1.
    ''' </summary>
    Public ReadOnly Property JobStartStepName() As String
        Get

            Try
                Return Trim(Me.cmbJobStepStartStep.SelectedItem.ToString)
            Catch ex As Exception
                Return ""
            End Try

        End Get
    End Property

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Falls back to the first server when ServerName is empty or not among Servers.Servers.
    ''' Setting the selection raises cmbServerName_SelectedIndexChanged, which fills the category
    ''' and owner lists. This must therefore run before anything reads JobCategory or JobOwner.
    ''' </summary>
    Private Sub PopulateServers()

        Try

            ' Remove all first
            Me.cmbServerName.Items.Clear()

            For Each objServer As SQLServer In Servers.Servers.Values
                Me.cmbServerName.Items.Add(objServer.Name)
            Next objServer

            If ServerName = "" Then
                ' Select first
                If Me.cmbServerName.Items.Count > 0 Then
                    Me.cmbServerName.SelectedIndex = 0
                End If
            Else
                ' Select matching server
                If Me.cmbServerName.Items.Count > 0 Then
                    If Me.cmbServerName.Items.Contains(ServerName) Then
                        Me.cmbServerName.SelectedItem = ServerName
                    Else
                        Me.cmbServerName.SelectedIndex = 0
                    End If
                End If
            End If


        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub PopulateJobCategories(ByVal strServerName As String)

        Try

            ' Remove all first
            Me.cmbJobCategory.Items.Clear()

            For Each objCategory As SqlJobCategory In Servers(strServerName).Agent.SqlJobCategories.Values
                Me.cmbJobCategory.Items.Add(objCategory.Name)
            Next objCategory


            ' An existing job keeps its category when the server has it; otherwise the first
            ' category is taken. With an empty list, SelectedIndex = 0 throws and the error is
            ' only logged.
            If Not Me.Job Is Nothing Then
                ' If set, select the job's current value
                If Me.cmbJobCategory.Items.Contains(Me.Job.Category) Then
                    Me.cmbJobCategory.SelectedItem = Me.Job.Category
                Else
                    Me.cmbJobCategory.SelectedIndex = 0
                End If
            Else
                ' Select first
                If Me.cmbJobCategory.Items.Count > 0 Then
                    Me.cmbJobCategory.SelectedIndex = 0
                End If
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub PopulateJobOwners(ByVal strServerName As String)

        Try

            ' Remove all first
            Me.cmbJobOwner.Items.Clear()

            For Each objOwner As SqlLogin In Servers(strServerName).SqlLogins
                Me.cmbJobOwner.Items.Add(objOwner.Name)
            Next objOwner

            ' The job's owner is appended when missing from the server's logins, so saving an
            ' unchanged job does not switch owner.
            If Not Me.Job Is Nothing Then
                ' If set, select the job's current value (add it when missing)
                If Me.cmbJobOwner.Items.Contains(Me.Job.Owner) Then
                    Me.cmbJobOwner.SelectedItem = Me.Job.Owner
                Else
                    Me.cmbJobOwner.Items.Add(Me.Job.Owner)
                    Me.cmbJobOwner.SelectedItem = Me.Job.Owner
                End If
            Else
                ' Select first
                If Me.cmbJobOwner.Items.Count > 0 Then
                    Me.cmbJobOwner.SelectedIndex = 0
                End If
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' With no job, the fields default to enabled with an empty description. When
    ''' m_bolIsExistingJob is set, the name gets a "copy of " prefix so the suggested name differs
    ''' from the source job's.
    ''' </summary>
    Private Sub LoadJobInformation()

        Try

            If Me.Job Is Nothing Then

                Me.lblJobCreated.Text = "NOT SET"
                Me.lblJobLastModified.Text = "NOT SET"
                Me.txtJobDescription.Text = ""
                Me.chkJobEnabled.Checked = True

            Else

                If Me.m_bolIsExistingJob Then
                    Me.txtJobName.Text = "copy of " & Me.Job.Name
                Else
                    Me.txtJobName.Text = Me.Job.Name
                End If

                Me.lblJobCreated.Text = Me.Job.DateCreated.ToString
                Me.lblJobLastModified.Text = Me.Job.DateModified.ToString
                Me.txtJobDescription.Text = Me.Job.Description
                Me.chkJobEnabled.Checked = Me.Job.Enabled

            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub LoadJobSteps()
        Try

            Me.UpdateJobStepsList()

            ' Set initial start step id
            If Me.cmbJobStepStartStep.Items.Count > 0 Then
                If Not Me.Job Is Nothing Then

                    Try
                        ' Throws when StartStepId matches no step. The inner catch then falls back
                        ' to the first step instead of leaving the drop-down empty.
                        If Me.cmbJobStepStartStep.Items.Contains(Me.Job.Steps.Step(Me.Job.StartStepId).Name) Then
                            Me.cmbJobStepStartStep.SelectedItem = Me.Job.Steps.Step(Me.Job.StartStepId).Name
                        Else
                            Me.cmbJobStepStartStep.SelectedIndex = 0
                        End If
                    Catch ex As Exception
                        ' Simply select first
                        Me.cmbJobStepStartStep.SelectedIndex = 0
                    End Try

                Else
                    Me.cmbJobStepStartStep.SelectedIndex = 0
                End If
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub UpdateJobHistory()

        Try

            ' Each call starts a fresh thread that clears and refills lstHistory. An earlier one
            ' still running is aborted first, so two threads never fill the list at once.
            If Not Me.m_trdHistory Is Nothing Then
                m_trdHistory.Abort()
                m_trdHistory = Nothing
            End If

            m_trdHistory = New Threading.Thread(AddressOf Me.UpdateJobHistoryAsync)
            m_trdHistory.Start()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on m_trdHistory, not the UI thread. Sub-items 1 to 6 of each row hold status text, step
    ''' name, message, run date, run time and duration, in that order. Index 0 stays empty and shows
    ''' only the state image. The copy and description handlers read these indexes directly, so
    ''' reordering the sub-items here breaks them.
    ''' </summary>
    Private Sub UpdateJobHistoryAsync()

        Try

            ' Clear all history records from control
            Me.lstHistory.Items.Clear()

            If Not Me.Job Is Nothing Then

                Dim lstItem As ListViewItem = Nothing
                For Each objJobHistory As SqlJobHistory In Me.Job.History

                    ' Create new item
                    lstItem = New ListViewItem()

                    Select Case objJobHistory.RunStatus

                        Case SqlJob.SqlJobLastRunOutcomeEnum.FAILED
                            ' lstHistory sets only StateImageList, so StateImageIndex picks the
                            ' icon from imgListStat: 1 for failed, 0 for succeeded, 2 for any
                            ' other outcome.
                            lstItem.ImageIndex = 1
                            lstItem.StateImageIndex = 1
                            lstItem.BackColor = Color.MistyRose
                            lstItem.SubItems.Add("FAILED")

                        Case SqlJob.SqlJobLastRunOutcomeEnum.SUCCEEDED
                            lstItem.ImageIndex = 0
                            lstItem.StateImageIndex = 0
                            lstItem.BackColor = Color.Honeydew
                            lstItem.SubItems.Add("SUCCEEDED")

                        Case Else
                            lstItem.ImageIndex = 2
                            lstItem.StateImageIndex = 2
                            lstItem.BackColor = Color.AliceBlue
                            lstItem.SubItems.Add("-")

                    End Select

                    lstItem.SubItems.Add(objJobHistory.StepName.ToString)
                    lstItem.SubItems.Add(objJobHistory.Message.ToString)

                    ' Append step date (stored in SQL date time format as a number)
                    If objJobHistory.RunDate > 0 Then
                        ' A RunDate of zero or less shows "-" instead of being converted.
                        Dim dateRunDate As Date = TranslateIntegerDBToDate(CStr(objJobHistory.RunDate))
                        ' Day and month are padded to two digits, so day 5 shows as 05, followed
                        ' by the four-digit year.
                        lstItem.SubItems.Add(dateRunDate.Day.ToString.PadLeft(2, CChar("0")) & "/" & dateRunDate.Month.ToString.PadLeft(2, CChar("0")) & "/" & dateRunDate.Year.ToString)
                    Else
                        lstItem.SubItems.Add("-")
                    End If

                    ' Append step time (stored in SQL date time format as a number)
                    If objJobHistory.RunTime > 0 Then
                        Dim dateRunTime As Date = TranslateIntegerDBToTime(CStr(objJobHistory.RunTime))
                        ' Each part is padded to two digits, so 9 hours 5 minutes 7 seconds shows
                        ' as 09:05:07.
                        lstItem.SubItems.Add(dateRunTime.Hour.ToString.PadLeft(2, CChar("0")) & ":" & dateRunTime.Minute.ToString.PadLeft(2, CChar("0")) & ":" & dateRunTime.Second.ToString.PadLeft(2, CChar("0")))
                    Else
                        lstItem.SubItems.Add("-")
                    End If

                    ' Add step duration
                    lstItem.SubItems.Add(TranslateIntegerDBtoText(objJobHistory.RunDuration))


                    ' Add item to control
                    Me.lstHistory.Items.Add(lstItem)
                Next objJobHistory

            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds both the step list and the start-step drop-down from Me.Job.Steps, in the same
    ''' order. Sub-item 2 holds the step name. The start-step flag and the remove and edit handlers
    ''' find the name at that index, and IndexOfKey("clmStepName") resolves to 2.
    ''' </summary>
    Private Sub UpdateJobStepsList()

        Try

            ' Clear all steps from controls
            Me.lstJobSteps.Items.Clear()
            Me.cmbJobStepStartStep.Items.Clear()

            If Not Me.Job Is Nothing Then

                Dim lstItem As ListViewItem = Nothing
                For Each objJobStep As SqlJobStep In Me.Job.Steps

                    ' Create new item
                    lstItem = New ListViewItem()

                    ' Add description (setttings)
                    lstItem.SubItems.Add(objJobStep.Id.ToString)
                    lstItem.SubItems.Add(objJobStep.Name.ToString)
                    lstItem.SubItems.Add(objJobStep.SubSystem.ToString)
                    Select Case objJobStep.OnSuccessAction
                        Case SqlJobStep.OnStepActionEnum.GoToStep
                            ' A GoToStep action shows the target id after the action name, e.g.
                            ' "GoToStep 3".
                            lstItem.SubItems.Add(objJobStep.OnSuccessAction.ToString & " " & objJobStep.OnSuccessStepId.ToString)
                        Case Else
                            lstItem.SubItems.Add(objJobStep.OnSuccessAction.ToString)
                    End Select
                    Select Case objJobStep.OnFailAction
                        Case SqlJobStep.OnStepActionEnum.GoToStep
                            lstItem.SubItems.Add(objJobStep.OnFailAction.ToString & " " & objJobStep.OnFailStepId.ToString)
                        Case Else
                            lstItem.SubItems.Add(objJobStep.OnFailAction.ToString)
                    End Select
                    lstItem.SubItems.Add(objJobStep.Command.ToString)


                    ' Add item to control
                    Me.lstJobSteps.Items.Add(lstItem)
                    Me.cmbJobStepStartStep.Items.Add(objJobStep.Name)

                Next objJobStep

            End If

            If Me.lstJobSteps.Items.Count = 0 Then

                ' Width -2 sizes a column to its header and -1 to its longest item. An empty list
                ' sizes by header so the columns do not shrink to nothing. Columns 0 (flag) and 2
                ' (name) keep their designer widths.
                Me.lstJobSteps.Columns(1).Width = -2
                Me.lstJobSteps.Columns(3).Width = -2
                Me.lstJobSteps.Columns(4).Width = -2
                Me.lstJobSteps.Columns(5).Width = -2
                Me.lstJobSteps.Columns(6).Width = -2

            Else

                Me.lstJobSteps.Columns(1).Width = -1
                Me.lstJobSteps.Columns(3).Width = -1
                Me.lstJobSteps.Columns(4).Width = -1
                Me.lstJobSteps.Columns(5).Width = -1
                Me.lstJobSteps.Columns(6).Width = -1

            End If


            If Me.cmbJobStepStartStep.Items.Count > 0 Then
                ' Selecting here fires cmbJobStepStartStep_SelectedIndexChanged, which moves the
                ' flag. LoadJobSteps then replaces this default with the job's own start step.
                Me.cmbJobStepStartStep.SelectedIndex = 0
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub UpdateJobSchedulesList()

        Try

            ' Clear all schedules from control
            Me.lstJobSchedule.Items.Clear()

            If Not Me.Job Is Nothing Then

                Dim lstItem As ListViewItem = Nothing
                For Each objJobSchedule As SqlJobSchedule In Me.Job.Schedules

                    ' Create new item
                    lstItem = New ListViewItem()

                    ' Add description (setttings)
                    lstItem.SubItems.Add(objJobSchedule.Id.ToString)
                    lstItem.SubItems.Add(objJobSchedule.Name.ToString)
                    lstItem.SubItems.Add(objJobSchedule.Enabled.ToString)
                    lstItem.SubItems.Add(objJobSchedule.Description)

                    ' Add item to control
                    Me.lstJobSchedule.Items.Add(lstItem)

                Next objJobSchedule

            End If

            If Me.lstJobSchedule.Items.Count = 0 Then
                Me.lstJobSchedule.Columns(4).Width = -2
            Else
                Me.lstJobSchedule.Columns(4).Width = -1
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try


    End Sub

    ''' <summary>
    ''' Reloads categories and owners whenever the server changes, since both lists come from the
    ''' selected server.
    ''' </summary>
    Private Sub cmbServerName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbServerName.SelectedIndexChanged

        Try

            Me.PopulateJobCategories(CStr(Me.cmbServerName.SelectedItem))
            Me.PopulateJobOwners(CStr(Me.cmbServerName.SelectedItem))


        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub cmbJobStepStartStep_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbJobStepStartStep.SelectedIndexChanged

        Try

            For Each objJobStepItem As ListViewItem In Me.lstJobSteps.Items
                ' Step names are compared, not ids, so every row whose name matches the chosen
                ' start step gets the flag.
                If objJobStepItem.SubItems(2).Text = Trim(CStr(Me.cmbJobStepStartStep.SelectedItem)) Then
                    objJobStepItem.ImageKey = "flag"
                Else
                    objJobStepItem.ImageKey = ""
                End If
            Next

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub mnuJobStepRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJobStepRemove.Click
        Try

            If Me.lstJobSteps.SelectedItems.Count = 0 Then
                Throw New Exception("Please select a step to remove")
            End If

            ' MsgBoxResult values line up with DialogResult, so the cast result compares correctly
            ' with Yes.
            Dim objResult As System.Windows.Forms.DialogResult = CType(MsgBox("Are you sure you wish to remove all selected steps from the job?", MsgBoxStyle.YesNo, Nothing), System.Windows.Forms.DialogResult)
            If objResult = Windows.Forms.DialogResult.Yes Then

                ' Deletes each selected step on the server by name. Names no longer found are
                ' skipped.
                For Each objSelectedItem As ListViewItem In Me.lstJobSteps.SelectedItems
                    If Not Me.Job.Steps.Step(objSelectedItem.SubItems(Me.lstJobSteps.Columns.IndexOfKey("clmStepName")).Text) Is Nothing Then
                        Me.Job.Steps.Step(objSelectedItem.SubItems(Me.lstJobSteps.Columns.IndexOfKey("clmStepName")).Text).Delete()
                    End If
                Next objSelectedItem

                ' Re-reads the job by name so the list shows what the server now holds.
                m_objJob = Servers(Me.Job.ServerName).Agent.SqlJobs.Job(Me.Job.Name)
                Me.LoadJobSteps()

            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Also bound to double-click on the list. Exactly one step must be selected.
    ''' </summary>
    Private Sub mnuJobStepEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJobStepEdit.Click, lstJobSteps.DoubleClick
        Try

            If Me.lstJobSteps.SelectedItems.Count <> 1 Then
                Throw New Exception("Please select a single step to edit")
            End If
            If Me.Job Is Nothing Then
                Throw New Exception("Unable to read job object")
            End If

            Dim objEditJobStep As New ezmsJobStep(Me.Job.ServerName, _
                                                  Me.Job.Name, _
                                                  Me.lstJobSteps.SelectedItems.Item(0).SubItems(Me.lstJobSteps.Columns.IndexOfKey("clmStepName")).Text)
            If objEditJobStep.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                m_objJob = Servers(Me.Job.ServerName).Agent.SqlJobs.Job(Me.Job.Name)
                Me.LoadJobSteps()
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuJobStepAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJobStepAdd.Click
        Try

            If Not Me.IsNewJob Then

                If Me.Job Is Nothing Then
                    Throw New Exception("Unable to read job object")
                End If

                Dim objAddJobStep As New ezmsJobStep(Me.Job.ServerName, Me.Job.Name)
                If objAddJobStep.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    m_objJob = Servers(Me.Job.ServerName).Agent.SqlJobs.Job(Me.Job.Name)
                    Me.LoadJobSteps()
                End If

            Else

                ' Steps need a job on the server, so the first Add Step on a new job creates it
                ' from the General tab values with start step 1. Once m_objJob is set after that,
                ' later adds skip the creation.
                If Me.Job Is Nothing Then
                    If Me.JobServerName = "" Then
                        Throw New Exception("Invalid server name for creating a new job")
                    End If
                    If Me.JobName = "" Then
                        Throw New Exception("Please supply a valid job name")
                    End If
                    Servers(Me.JobServerName).Agent.SqlJobs.AddJob(Me.JobName, Me.JobEnabled, Me.JobDescription, Me.JobCategory, Me.JobOwner, 1)
                    m_objJob = Servers(Me.JobServerName).Agent.SqlJobs.Job(Me.JobName)
                End If


                Dim objNewJobStep As New ezmsJobStep(Me.JobServerName, Me.JobName)
                If objNewJobStep.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' Reloads the job by the name just used, so m_objJob points at the job on the
                    ' server it was created on.
                    m_objJob = Servers(Me.JobServerName).Agent.SqlJobs.Job(Me.JobName)
                    Me.LoadJobSteps()
                End If

            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuJobScheduleAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJobScheduleAdd.Click
        Try

            If Me.Job Is Nothing Then
                Throw New Exception("Unable to read job object")
            End If

            If Me.Job Is Nothing Then
                If Me.JobServerName = "" Then
                    Throw New Exception("Invalid server name for creating a new job")
                End If
                If Me.JobName = "" Then
                    Throw New Exception("Please supply a valid job name")
                End If
                Servers(Me.JobServerName).Agent.SqlJobs.AddJob(Me.JobName, Me.JobEnabled, Me.JobDescription, Me.JobCategory, Me.JobOwner, 1)
            End If


            Dim objAddJobSchedule As New ezmsJobSchedule(Me.Job.ServerName, Me.Job.Name)
            If objAddJobSchedule.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                m_objJob = Servers(Me.Job.ServerName).Agent.SqlJobs.Job(Me.Job.Name)
                Me.UpdateJobSchedulesList()
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    Private Sub mnuJobScheduleEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJobScheduleEdit.Click, _
                                                                                                              lstJobSchedule.DoubleClick
        Try

            If Me.lstJobSchedule.SelectedItems.Count = 0 Then
                Throw New Exception("Please select at least one schedule to edit")
            End If
            If Me.Job Is Nothing Then
                Throw New Exception("Unable to read job object")
            End If

            ' Only the first selected schedule is opened.
            Dim objEditJobSchedule As New ezmsJobSchedule(Me.Job.ServerName, _
                                                  Me.Job.Name, _
                                                  Me.lstJobSchedule.SelectedItems.Item(0).SubItems(Me.lstJobSchedule.Columns.IndexOfKey("clmScheduleName")).Text)
            If objEditJobSchedule.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                m_objJob = Servers(Me.Job.ServerName).Agent.SqlJobs.Job(Me.Job.Name)
                Me.UpdateJobSchedulesList()
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuJobScheduleRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJobScheduleRemove.Click
        Try

            If Me.lstJobSchedule.SelectedItems.Count = 0 Then
                Throw New Exception("Please select at least one schedule to remove")
            End If

            If Me.Job Is Nothing Then
                Throw New Exception("Unable to read job object")
            End If


            Dim objResult As System.Windows.Forms.DialogResult = CType(MsgBox("Are you sure you wish to remove all selected schedules from the job?", MsgBoxStyle.YesNo, Nothing), System.Windows.Forms.DialogResult)
            If objResult = Windows.Forms.DialogResult.Yes Then

                For Each objSelectedItem As ListViewItem In Me.lstJobSchedule.SelectedItems
                    If Not Me.Job.Schedules.Schedule(objSelectedItem.SubItems(Me.lstJobSchedule.Columns.IndexOfKey("clmScheduleName")).Text) Is Nothing Then
                        Me.Job.Schedules.Schedule(objSelectedItem.SubItems(Me.lstJobSchedule.Columns.IndexOfKey("clmScheduleName")).Text).Delete()
                    End If
                Next objSelectedItem

                m_objJob = Servers(Me.Job.ServerName).Agent.SqlJobs.Job(Me.Job.Name)
                Me.UpdateJobSchedulesList()
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Casts the action argument back to SqlJob. Any other type throws InvalidCastException.
    ''' </summary>
    Private Sub SetMultiJobValues(ByVal objParam As Object)
        SetMultiJobValues(CType(objParam, SqlJob))
    End Sub

    ''' <summary>
    ''' Applies only the fields the user moved away from their placeholders. Each property is
    ''' written only when it differs, so jobs already holding the value get no write.
    ''' </summary>
    Private Sub SetMultiJobValues(ByVal objJob As SqlJob)

        ' Enabled
        If Not Me.chkJobEnabled.CheckState = Windows.Forms.CheckState.Indeterminate Then
            If Not objJob.Enabled = Me.JobEnabled Then
                objJob.Enabled = Me.JobEnabled
            End If
        End If

        ' Description
        If Not Trim(Me.txtJobDescription.Text) = c_strMultiJobDesc Then
            If Not objJob.Description = Me.JobDescription Then
                objJob.Description = Me.JobDescription
            End If
        End If

        ' Job Category
        If Not Me.JobCategory = c_strMultiCategory Then
            If Not objJob.Category = Me.JobCategory Then
                objJob.Category = Me.JobCategory
            End If
        End If

        ' Job Owner
        If Not Me.JobOwner = c_strMultiOwnerSelect Then
            If Not objJob.Owner = Me.JobOwner Then
                objJob.Owner = JobOwner
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles three paths: multi-job edits, copying a job to the chosen server, and creating or
    ''' saving a single job. Name, owner and category are checked first on every path.
    ''' </summary>
    Protected Overrides Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            If Me.JobName = "" Then
                Throw New Exception("Invalid job name")
            End If
            If Me.JobOwner = "" Then
                Throw New Exception("Invalid job owner name")
            End If
            If Me.JobCategory = "" Then
                Throw New Exception("Invalid job category")
            End If


            ' Setup multi-selected jobs
            If Not Me.JobsCollection Is Nothing Then

                ' Update MULTIPLE SELECTED JOBS VALUES

                ' Create list of actions
                Dim objActions As New DynamicActionMethodCollection("Modify Jobs Details", _
                                                                     "Modify multiple selected jobs details", _
                                                                     My.Resources.table_sql_run)

                ' Each job is queued as its own action carrying that job as its argument, which
                ' SetMultiJobValues receives.
                For Each objJob As SqlJob In Me.JobsCollection
                    objActions.AddAction("Set values for job '" & objJob.Name & "' (on server '" & objJob.ServerName & "')", _
                                         AddressOf Me.SetMultiJobValues, _
                                         False, _
                                         objJob)
                Next objJob

                ' Show form
                Dim objForm As New DynamicActionForm(objActions)
                objForm.ShowDialog(Me)

            Else
                ' Individual job
                If Me.JobServerName = "" Then
                    Throw New Exception("Invalid server name")
                End If
                ' A single job can be saved only with at least one listed step. Opened with no job
                ' and not as a new job, no step can be added, so the job is created without steps.
                If Me.lstJobSteps.Items.Count = 0 And Not (Me.Job Is Nothing And Not Me.IsNewJob) Then
                    Throw New Exception("Unable to save a job without steps")
                End If

                If Me.m_bolIsExistingJob And Not Me.Job Is Nothing Then

                    ' Reads the source job afresh from the original server by its original name,
                    ' so the copy takes server state rather than edits made in this dialog.
                    Dim objNewJob As SqlJob = Servers(Me.m_strServerName).Agent.SqlJobs.Job(Me.m_objJob.Name)

                    ' Read new login owner
                    Dim strNewJobOwner As String = ""
                    ' The owner is kept only when the same login exists on the target server;
                    ' otherwise "sa" is used.
                    If Servers(Me.JobServerName).SqlLogins.Login(objNewJob.Owner) Is Nothing Then
                        ' Use sa
                        strNewJobOwner = "sa"
                    Else
                        strNewJobOwner = objNewJob.Owner
                    End If

                    ' Create new
                    Dim strErrJob As String = Servers(Me.JobServerName).Agent.SqlJobs.AddJob(Me.txtJobName.Text, _
                                                                                                objNewJob.Enabled, _
                                                                                                objNewJob.Description, _
                                                                                                objNewJob.Category, _
                                                                                                strNewJobOwner, _
                                                                                                1)
                    ' Steps and schedules are copied only when AddJob returns a non-empty string.
                    If Not strErrJob = "" And Not strErrJob Is Nothing Then

                        ' Steps are added in source order and keep their OnSuccess and OnFail step
                        ' ids as numbers, without remapping.
                        For Each objStep As SqlJobStep In objNewJob.Steps
                            ' Check database name if exists on target server (else set to master)
                            Dim strNewDbName As String = ""
                            ' A step whose database is missing on the target server runs against
                            ' master instead.
                            If Servers(Me.JobServerName).Databases.ContainsKey(objStep.DatabaseName) = False Then
                                strNewDbName = "master"
                            Else
                                strNewDbName = objStep.DatabaseName
                            End If

                            Servers(Me.JobServerName).Agent.SqlJobs.Job(Me.txtJobName.Text).Steps.AddStep(objStep.Name, _
                                                                                                             objStep.SubSystem, _
                                                                                                             objStep.Command, _
                                                                                                             objStep.OnSuccessAction, _
                                                                                                             objStep.OnSuccessStepId, _
                                                                                                             objStep.OnFailAction, _
                                                                                                             objStep.OnFailStepId, _
                                                                                                             strNewDbName, _
                                                                                                             objStep.DatabaseUserName, _
                                                                                                             objStep.RetryAttempts, _
                                                                                                             objStep.RetryInterval, _
                                                                                                             0)
                        Next objStep

                        For Each objSchedule As SqlJobSchedule In objNewJob.Schedules
                            Servers(Me.JobServerName).Agent.SqlJobs.Job(Me.txtJobName.Text).Schedules.AddSchedule(objSchedule.Name, _
                                                                                                                     objSchedule.Enabled, _
                                                                                                                     objSchedule.FreqType, _
                                                                                                                     objSchedule.FreqInterval, _
                                                                                                                     objSchedule.FreqSubdayType, _
                                                                                                                     objSchedule.FreqSubdayInterval, _
                                                                                                                     objSchedule.FreqRelativeInterval, _
                                                                                                                     objSchedule.FreqRecurrenceFactor, _
                                                                                                                     objSchedule.ActiveStartDate, _
                                                                                                                     objSchedule.ActiveEndDate, _
                                                                                                                     objSchedule.ActiveStartTime, _
                                                                                                                     objSchedule.ActiveEndTime)
                        Next objSchedule
                        MsgBox("New job '" & txtJobName.Text & "' was SUCCESSFULLY created on server '" & Me.JobServerName & "'", MsgBoxStyle.Information)
                        MyBase.BtnOk_Click(sender, e)

                    End If

                ElseIf Me.Job Is Nothing Then

                    ' Just create new job
                    If Not Me.Job Is Nothing Then
                        Throw New Exception("Job object is not nothing, unable to create new job")
                    End If
                    If Me.JobServerName = "" Then
                        Throw New Exception("Invalid server name for creating a new job")
                    End If
                    Servers(Me.JobServerName).Agent.SqlJobs.AddJob(Me.JobName, _
                                                                      Me.JobEnabled, _
                                                                      Me.JobDescription, _
                                                                      Me.JobCategory, _
                                                                      Me.JobOwner, _
                                                                      1)

                    MsgBox("New job '" & JobName & "' was SUCCESSFULLY created on server '" & Me.JobServerName & "'", MsgBoxStyle.Information)

                Else

                    If Me.Job Is Nothing Then
                        Throw New Exception("Unable to read job object")
                    End If

                    ' Save current modified job
                    Me.Job.Name = Me.JobName
                    Me.Job.Enabled = Me.JobEnabled
                    Me.Job.Category = Me.JobCategory
                    Me.Job.Owner = Me.JobOwner
                    Me.Job.Description = Me.JobDescription
                    ' Falls back to start step id 1 when the chosen name matches no step,
                    ' including when nothing is selected.
                    If Me.Job.Steps.Step(Me.JobStartStepName) Is Nothing Then
                        Me.Job.StartStepId = 1
                    Else
                        Me.Job.StartStepId = Me.Job.Steps.Step(Me.JobStartStepName).Id
                    End If


                End If

            End If

            MyBase.BtnOk_Click(sender, e)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    Private Sub ezmsEditSqlJob_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try

            ' Aborts the loader so it stops adding rows to the list while the form is closing.
            If Not Me.m_trdHistory Is Nothing Then
                ' Clear existing history thread first
                m_trdHistory.Abort()
                m_trdHistory = Nothing
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub ezmsEditSqlJob_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' The enum values must stay in the order of the tab pages. In multi-job mode only
            ' General remains, so any other StartTab is out of range and the error is logged.
            Me.tabEditJob.SelectedIndex = CInt(Me.StartTab)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub lstHistory_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstHistory.ColumnClick
        Try

            ' Every header click flips the direction, even when moving to a different column.
            ' Assigning a new sorter re-sorts the list at once.
            If Me.m_enuHistorySortOrder = ListViewSorter.SortOrderEnum.ASC Then
                Me.m_enuHistorySortOrder = ListViewSorter.SortOrderEnum.DESC
            Else
                Me.m_enuHistorySortOrder = ListViewSorter.SortOrderEnum.ASC
            End If

            Me.lstHistory.ListViewItemSorter = New ListViewSorter(e.Column, m_enuHistorySortOrder)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    Private Sub ctxHistoryCopySelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxHistoryCopySelected.Click
        Try

            ' Needs exactly one selected row with a non-empty message. Builds three lines: step
            ' name with status, run date and time with duration, then the output.
            If Me.lstHistory.SelectedItems.Count <> 1 Then Exit Sub

            If Trim(Me.lstHistory.SelectedItems(0).SubItems(3).Text) = "" Then Exit Sub

            Dim strDesc As String = ""
            strDesc &= "Step Name: " & Me.lstHistory.SelectedItems(0).SubItems(2).Text.ToString
            strDesc &= " (" & Me.lstHistory.SelectedItems(0).SubItems(1).Text.ToString & ")" & vbNewLine
            strDesc &= "Run Date: " & Me.lstHistory.SelectedItems(0).SubItems(4).Text.ToString
            strDesc &= " " & Me.lstHistory.SelectedItems(0).SubItems(5).Text.ToString
            strDesc &= " (Duration: " & Me.lstHistory.SelectedItems(0).SubItems(6).Text.ToString & ")" & vbNewLine
            strDesc &= "Output: " & Me.lstHistory.SelectedItems(0).SubItems(3).Text.ToString

            Windows.Forms.Clipboard.SetDataObject(strDesc)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub ctxHistoryCopyAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxHistoryCopyAll.Click
        Try

            If Me.Job Is Nothing Then Throw New Exception("Unable to read job object")

            Dim intCount As Integer = 0
            Dim strDesc As String = ""

            ' Starts with the job name and a blank line, then one block per row in list order,
            ' each followed by a blank line.
            strDesc &= Job.Name & vbNewLine & vbNewLine
            For intCount = 0 To Me.lstHistory.Items.Count - 1
                strDesc &= "Step Name: " & Me.lstHistory.Items.Item(intCount).SubItems(2).Text.ToString
                strDesc &= " (" & Me.lstHistory.Items.Item(intCount).SubItems(1).Text.ToString & ")" & vbNewLine
                strDesc &= "Run Date: " & Me.lstHistory.Items.Item(intCount).SubItems(4).Text.ToString
                strDesc &= " " & Me.lstHistory.Items.Item(intCount).SubItems(5).Text.ToString
                strDesc &= " (Duration: " & Me.lstHistory.Items.Item(intCount).SubItems(6).Text.ToString & ")" & vbNewLine
                strDesc &= "Output: " & Me.lstHistory.Items.Item(intCount).SubItems(3).Text.ToString & vbNewLine
                strDesc &= vbNewLine
            Next intCount

            Windows.Forms.Clipboard.SetDataObject(strDesc)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub ctxShowDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxShowDescription.Click
        Try

            If Me.lstHistory.SelectedItems.Count = 0 Then Throw New Exception("Select at least one history record to view the description")

            Dim strAllDesc As String
            Dim objForm As ezmsJobHistoryDescription

            strAllDesc = ""
            ' Messages of all selected rows are joined with a blank line between them.
            For Each gridSelectItem As ListViewItem In Me.lstHistory.SelectedItems

                If Not strAllDesc = "" Then
                    strAllDesc &= vbNewLine & vbNewLine
                End If
                strAllDesc &= gridSelectItem.SubItems(3).Text.ToString

            Next gridSelectItem

            objForm = New ezmsJobHistoryDescription("JOB HISTORY DESCRIPTION", strAllDesc)
            objForm.ShowDialog(Me)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub lstHistory_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstHistory.DoubleClick
        Try

            ' Double-click opens the same description view. Errors are ignored here.
            If Me.lstHistory.SelectedItems.Count <> 0 Then
                Me.ctxShowDescription_Click(sender, e)
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
