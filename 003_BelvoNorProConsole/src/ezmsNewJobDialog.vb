' A dialog that creates a SQL Server Agent job with one T-SQL step and one schedule on a chosen
' server. On load it fills the server list and preselects the server chosen in the global tree,
' which raises SelectedIndexChanged and fills the database and category lists. InitializeNewJob
' creates the schedule form once, shows its description and sets the retry defaults. The OK
' handler validates the input, offers to start a stopped Agent service, replaces a same-named job
' if the user confirms, then adds the job, step and schedule. The schedule form is shared by
' InitializeNewJob, btnSchedule and BtnOk, so InitializeNewJob has to run before the other two.
Imports System.Reflection
Public Class ezmsNewJobDialog
    ''' <summary>
    ''' Created once in InitializeNewJob and kept for the dialog's lifetime, so edits made through
    ''' btnSchedule are the values BtnOk reads.
    ''' </summary>
    Private m_objSchedule As frmSchedule

    Private Sub PopulateServers()
        Try
            cmbServer.Items.Clear()

            Dim objServer As BelvoNor.Engine.Pro.SQLServer
            For Each objServer In EnterpriseModule.Servers.Servers.Values
                cmbServer.Items.Add(objServer.Name)
            Next

            ' Preselection happens only when the tree has a selection and that server's name is
            ' among the listed names; otherwise no server is selected.
            If EnterpriseModule.GlobalTreeServer IsNot Nothing AndAlso _
                EnterpriseModule.GlobalTreeServer.SelectedItems.Count > 0 AndAlso _
                cmbServer.Items.Contains(EnterpriseModule.GlobalTreeServer.SelectedItems(0).ServerName) Then
                ' Setting SelectedItem raises SelectedIndexChanged, which fills the database and
                ' category lists for this server.
                cmbServer.SelectedItem = EnterpriseModule.GlobalTreeServer.SelectedItems(0).ServerName
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub PopulateDatabases()
        Try
            cmbDatabase.Items.Clear()

            Dim objDatabase As BelvoNor.Engine.Pro.Database
            ' The combo text is used as the key into Servers, so each listed name must match a key
            ' of that collection.
            For Each objDatabase In Servers.Item(cmbServer.SelectedItem.ToString()).Databases.Values
                cmbDatabase.Items.Add(objDatabase.Name)
            Next

            ' master becomes the default database when the server has one; otherwise no database
            ' is preselected.
            If cmbDatabase.Items.Count > 0 AndAlso cmbDatabase.Items.Contains("master") Then
                cmbDatabase.SelectedItem = "master"
            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub ezmsNewJobDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            PopulateServers()

            ' Runs after PopulateServers so that PopulateCategories, called inside it, can read
            ' the server already selected.
            Me.InitializeNewJob()

            ' Calling the click handler directly makes the enabled state of the retry controls
            ' match the checkbox's initial state.
            Me.chkRetry_Click(sender, e)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub InitializeNewJob()
        Try
            ' The inner Try lets a schedule-form failure be logged while the categories and retry
            ' defaults are still set.
            Try
                If m_objSchedule Is Nothing Then
                    m_objSchedule = New frmSchedule
                End If
                lblScheduleDescription.Text = m_objSchedule.Schedule.Description
            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType.Name, MethodInfo.GetCurrentMethod.Name)
            End Try

            PopulateCategories()

            ' Defaults are one retry attempt, ten minutes apart.
            numRetryAttempts.Value = 1
            numRetryInterval.Value = 10

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    Private Sub btnSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSchedule.Click
        Try
            ' The dialog result is not checked, so the label is refreshed however the schedule
            ' form was closed.
            m_objSchedule.ShowDialog(Me)
            lblScheduleDescription.Text = m_objSchedule.Schedule.Description
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    Protected Overrides Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The checks run in order: job name, step name, command. The first blank field stops
            ' the handler with focus on it, and because of Trim a field holding only spaces counts
            ' as blank.
            If Trim(txtJobName.Text) = "" Then
                MsgBox("Please specify a job name", MsgBoxStyle.Exclamation)
                txtJobName.Focus()
                Return
            End If

            If Trim(txtStepName.Text) = "" Then
                MsgBox("Please specify a step name", MsgBoxStyle.Exclamation)
                txtStepName.Focus()
                Return
            End If

            If Trim(txtCommand.Text) = "" Then
                MsgBox("Please specify step's command", MsgBoxStyle.Exclamation)
                txtCommand.Focus()
                Return
            End If

            ' The Agent check only advises the user: answering No here still goes on to create the
            ' job.
            If Servers.Item(cmbServer.SelectedItem.ToString()).Agent.Service.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                Dim dlgRes As DialogResult = MsgBox("Notice that your SQL Server Agent on server " & cmbServer.SelectedItem.ToString() & " is current NOT running" & vbNewLine & _
                           "Would you like BelvoNor Pro to attempt to start the service?", _
                           MsgBoxStyle.YesNo)
                If dlgRes = DialogResult.Yes Then
                    Try
                        Servers.Item(cmbServer.SelectedItem.ToString()).Agent.Service.Start(False)
                        MsgBox("SQL Server Agent service SUCCESSFULLY started on server " & cmbServer.SelectedItem.ToString(), MsgBoxStyle.Information)
                    Catch ex As Exception
                        ' If the start attempt throws, the user decides whether to continue, and
                        ' No leaves the server unchanged.
                        Dim dlgRes2 As DialogResult = MsgBox("FAILED to start SQL Server Agent on server " & cmbServer.SelectedItem.ToString() & ", " & vbNewLine & _
                                                             "(" & ex.Message & ")" & vbNewLine & vbNewLine & _
                               "Would you like BelvoNor Pro to attempt to add the job anyway?", _
                               MsgBoxStyle.YesNo)
                        If dlgRes2 = DialogResult.No Then
                            Exit Sub
                        End If
                    End Try
                End If
            End If


            ' Retry values stay 0 unless the checkbox is ticked. For example, ticked with 3 and 5
            ' gives 3 attempts 5 minutes apart, while unticked gives 0 and 0 whatever the spinners
            ' show.
            Dim intRetryAttempts As Integer = 0
            Dim intRetryInterval As Integer = 0
            If chkRetry.Checked Then
                intRetryAttempts = CInt(Me.numRetryAttempts.Value)
                intRetryInterval = CInt(Me.numRetryInterval.Value)
            End If

            Dim objSqlJob As BelvoNor.Engine.Base.SqlJob = Servers.Item(cmbServer.SelectedItem.ToString()).Agent.SqlJobs.Job(Trim(txtJobName.Text))
            ' A job with the same trimmed name is deleted before the add, so the job is replaced
            ' rather than duplicated; declining exits before anything is changed.
            If objSqlJob IsNot Nothing Then
                Dim dlgRes3 As DialogResult = MsgBox("The job '" & Trim(txtJobName.Text) & "' already exist, would you like to overwrite it?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
                If dlgRes3 = DialogResult.No Then
                    Exit Sub
                End If
                objSqlJob.Delete()
            End If
            Servers.Item(cmbServer.SelectedItem.ToString()).Agent.SqlJobs.AddJob(Trim(txtJobName.Text), True, Trim(txtDescription.Text), Trim(cmbCategory.SelectedItem.ToString()), "", 1)

            ' The job is fetched again by name after AddJob, and the step and schedule below are
            ' attached to that object.
            objSqlJob = Servers.Item(cmbServer.SelectedItem.ToString()).Agent.SqlJobs.Job(Trim(txtJobName.Text))

            ' A single T-SQL step that quits the job reporting success or failure, run against the
            ' selected database with the retry values computed above.
            objSqlJob.Steps.AddStep(Trim(txtStepName.Text), BelvoNor.Engine.Base.SqlJobStep.StepSubSystemEnum.TSQL, Trim(txtCommand.Text), BelvoNor.Engine.Base.SqlJobStep.OnStepActionEnum.QuitJobReportingSuccess, 0, BelvoNor.Engine.Base.SqlJobStep.OnStepActionEnum.QuitJobReportingFailure, 0, Trim(cmbDatabase.SelectedItem.ToString()), "", intRetryAttempts, intRetryInterval, 0)
            ' The schedule name is the job name plus "_Sched" (job "Backup" gets "Backup_Sched"),
            ' and every frequency and active-range value comes from the shared schedule form.
            objSqlJob.Schedules.AddSchedule(Trim(txtJobName.Text) & "_Sched", True, m_objSchedule.Schedule.FreqType, m_objSchedule.Schedule.FreqInterval, m_objSchedule.Schedule.FreqSubdayType, m_objSchedule.Schedule.FreqSubdayInterval, m_objSchedule.Schedule.FreqRelativeInterval, m_objSchedule.Schedule.FreqRecurrenceFactor, m_objSchedule.Schedule.ActiveStartDate, m_objSchedule.Schedule.ActiveEndDate, m_objSchedule.Schedule.ActiveStartTime, m_objSchedule.Schedule.ActiveEndTime)

            MsgBox("New job (" & Trim(txtJobName.Text) & ") SUCCESSFULLY created on server " & cmbServer.SelectedItem.ToString(), MsgBoxStyle.Information)

            ' The base OK handler is reached only after the job, step and schedule are all
            ' created; any earlier exception is logged and skips it.
            MyBase.BtnOk_Click(sender, e)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    Private Sub chkRetry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRetry.Click
        ' All four retry controls follow the checkbox, so the interval and its labels grey out
        ' together with the attempt count.
        numRetryAttempts.Enabled = chkRetry.Checked
        lblEvery.Enabled = chkRetry.Checked
        numRetryInterval.Enabled = chkRetry.Checked
        lblMinutes.Enabled = chkRetry.Checked
    End Sub

    Private Sub PopulateCategories()
        Try
            cmbCategory.Items.Clear()

            Dim objJobCategory As BelvoNor.Engine.Base.SqlJobCategory
            For Each objJobCategory In Servers.Item(cmbServer.SelectedItem.ToString()).Agent.SqlJobCategories.Values
                cmbCategory.Items.Add(objJobCategory.Name)
            Next

            If cmbCategory.Items.Count > 0 Then
                ' The first category is selected by default so that BtnOk has a category to pass.
                cmbCategory.SelectedIndex = 0
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub cmbServer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbServer.SelectedIndexChanged
        Try
            ' Databases and categories both belong to the selected server, so both lists are
            ' rebuilt whenever the server changes.
            PopulateDatabases()
            PopulateCategories()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

End Class
