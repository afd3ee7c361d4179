' Runs SQL typed into txtQuery against the servers or databases picked in the shared server tree,
' or against the repository server, and shows each returned table as a grid, with server messages
' in a text tab. A menu handler builds an ExecuteQueryParams and passes it to ExecuteQuery, which
' starts a worker thread in ExecuteQueryAsync. That worker raises ExecutionStart, fills m_dsQuery,
' builds one DataGridView per table and raises ExecutionFinish. A multi-selection run merges
' results through MergeResults and, for comparisons, CompareResults. Screen updates go back to the
' form's thread through Invoke, and a second thread ticks the duration. GenerateReport turns the
' grids into HTML for webReport and m_strReportHtml, which the print handlers show or print.
Imports System.Security.Permissions
Imports System.Windows.Forms
Imports Aga.Controls
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Threading
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine.Pro

Public Class frmQuery
    Inherits BelvoNor.Pro.Console.frmMdiBaseForm

    ''' <summary>
    ''' Sets the window title from the tree selection the editor was opened on. For a Database
    ''' selection on server S1 with database Sales, the title becomes "[S1]\Sales: DataDesk Query
    ''' Editor". Any other selection type keeps the title set in the designer.
    ''' </summary>
    Public Sub New(ByVal objSelectedItem As TreeSelection)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Allow cross thread calls (needed to update form from async thread)
        Form.CheckForIllegalCrossThreadCalls = False

        'Disable scripts library button for now
        mnuScriptsLibrary.Visible = False

        Select Case objSelectedItem.SelectionType
            Case TreeSelection.TreeSelectionTypeEnum.Server
                Me.Text = "[" & objSelectedItem.ServerName & "]: DataDesk Query Editor"

            Case TreeSelection.TreeSelectionTypeEnum.Database
                Me.Text = "[" & objSelectedItem.ServerName & "]\" & objSelectedItem.DatabaseName & ": DataDesk Query Editor"

        End Select
    End Sub

    ''' <summary>
    ''' Same setup as the other constructor, but the window keeps the designer's title.
    ''' </summary>
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Allow cross thread calls (needed to update form from async thread)
        Form.CheckForIllegalCrossThreadCalls = False

        'Disable scripts library button for now
        mnuScriptsLibrary.Visible = False
    End Sub

#Region " Form variables "
    ''' <summary>
    ''' VerifySelectedItems puts this in the server and database boxes when nothing is selected.
    ''' ExecuteQueryAsync then treats it as no database and passes an empty name.
    ''' </summary>
    Private Const c_strNone As String = "-NONE-"
    ''' <summary>
    ''' Shown when more than one item is selected. As with c_strNone, ExecuteQueryAsync then passes
    ''' an empty database name, so each Server selection runs in whatever database GetDataSet uses
    ''' for an empty name.
    ''' </summary>
    Private Const c_strMultiple As String = "-MULTIPLE-"
    ''' <summary>
    ''' Cleared in frmQuery_Load once the first tree sync has run.
    ''' </summary>
    Private m_bolLoading As Boolean = True
    ''' <summary>
    ''' True from ExecutionStartHandler until the Finally of ExecutionFinishHandler.
    ''' frmQuery_FormClosing asks for confirmation while it is set.
    ''' </summary>
    Private m_bolExecuting As Boolean = False
    ''' <summary>
    ''' Lets GenerateReport reuse the report it last built. ExecutionStartHandler and ExecuteQuery
    ''' clear it, so a new report is built only after a new run.
    ''' </summary>
    Private m_bolReportReady As Boolean = False
    ''' <summary>
    ''' Grids from the latest run, in the order they were created. That order is the last table
    ''' first, because the build loop counts down. GenerateReport reads them, the colouring step
    ''' walks them, and the next run disposes them before it clears the collection.
    ''' </summary>
    Private m_dgCollection As Collection
    ''' <summary>
    ''' The result set of the latest run. The grids bind to it and the CSV export reads it. It is
    ''' set to Nothing at the start of each run and again when a run fails.
    ''' </summary>
    Private m_dsQuery As DataSet

    ''' <summary>
    ''' Carries the query text and two mode flags, unchanged, from a menu handler through
    ''' Thread.Start to the worker. RepositoryQuery sends the text to the repository server's master
    ''' database. ComparisonQuery is read only on the multi-selection path.
    ''' </summary>
    Public Class ExecuteQueryParams
        Private m_strQuery As String
        Private m_bolRepositoryQuery As Boolean
        Private m_bolComparisonQuery As Boolean

        Public Sub New(ByVal strQuery As String, ByVal bolRepositoryQuery As Boolean, ByVal bolComparisonQuery As Boolean)
            m_strQuery = strQuery
            m_bolRepositoryQuery = bolRepositoryQuery
            m_bolComparisonQuery = bolComparisonQuery
        End Sub

        Public ReadOnly Property Query() As String
            Get
                Return m_strQuery
            End Get
        End Property

        Public ReadOnly Property RepositoryQuery() As Boolean
            Get
                Return m_bolRepositoryQuery
            End Get
        End Property

        Public ReadOnly Property ComparisonQuery() As Boolean
            Get
                Return m_bolComparisonQuery
            End Get
        End Property
    End Class

#End Region

#Region " Delegate defintions "
    ''' <summary>
    ''' Each delegate wraps a form method so that the worker can run it on the form's thread through
    ''' Me.Invoke. Invoke blocks the worker until that method returns.
    ''' </summary>
    Private Delegate Sub ClearResultTextDelegate()
    Private Delegate Sub SetQueryTextFocusDelegate()
    Private Delegate Sub AppendResultTextDelegate(ByVal strLineText As String)
    Private Delegate Sub RemoveResultsGridDelegate()
    Private Delegate Sub AddResultsGridDelegate(ByVal dgResults As DataGridView)
    Private Delegate Sub UpdateExecutionTimerDelegate(ByVal strValue As String)
    Private Delegate Sub GenerateReportDelegate()
    ''' <summary>
    ''' Signatures of the two private events. The worker raises them, and their handlers marshal
    ''' themselves back onto the form's thread.
    ''' </summary>
    Private Delegate Sub ExecutionStartEventHandler()
    Private Delegate Sub ExecutionFinishEventHandler(ByVal lngRowCount As Long)
#End Region

#Region " Query execution "
    ''' <summary>
    ''' Written on the form's thread when a run starts. The timer thread and ExecutionFinishHandler
    ''' read it to work out the elapsed time.
    ''' </summary>
    Private m_dtmExecutionStart As Date
    Private m_trdExecutionTimer As Thread
    ''' <summary>
    ''' Loop flag for ExecutionTimer. StopExecutionTimer clears it before aborting the thread.
    ''' </summary>
    Private m_bolExecutionTimer As Boolean = False

    ''' <summary>
    ''' The current worker thread. ExecuteQuery replaces it, and Stop and closing the form abort it.
    ''' It keeps its value after the worker ends, so Stop then takes the Abort branch rather than
    ''' calling ExecutionFinishHandler itself.
    ''' </summary>
    Private m_trdExecuteQuery As Thread
    Private Event ExecutionStart As ExecutionStartEventHandler
    Private Event ExecutionFinish As ExecutionFinishEventHandler

    ''' <summary>
    ''' Raised from the worker thread and run on the form's: under Mono, a status strip changed from
    ''' another thread while it paints corrupts its invalid region (a crash in libgdiplus).
    ''' </summary>
    Private Sub ExecutionStartHandler() Handles Me.ExecutionStart
        Try
            ' When called from the worker, the handler re-queues itself through Invoke and
            ' returns. The body below therefore runs once, on the form's thread, while the worker
            ' waits.
            If Me.InvokeRequired Then Me.Invoke(New ExecutionStartEventHandler(AddressOf ExecutionStartHandler)) : Return
            m_bolReportReady = False
            m_bolExecuting = True

            mnuStopExecution.Enabled = True
            ' Both execute items stay disabled until ExecutionFinishHandler runs, so a second run
            ' cannot be started from the menu while one is in progress.
            mnuExecuteQuery.Enabled = False
            mnuExecuteQueryRepository.Enabled = False

            m_dtmExecutionStart = Now
            stripExecutionStart.Text = "Execution started on: " & m_dtmExecutionStart.ToShortTimeString

            ' The elapsed time is 0 seconds at this point.
            UpdateExecutionTimer("Duration: " & TranslateIntSecondsToTime(DateDiff(DateInterval.Second, m_dtmExecutionStart, Now)))

            ' Clears the duration just written. ExecutionTimer writes it again at once, because it
            ' updates before its first sleep.
            stripDuration.Text = ""
            stripRows.Text = ""

            StartExecutionTimer()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Raised from the worker thread, or on the UI thread when Stop is pressed with no worker; runs
    ''' on the UI thread. m_bolExecuting is cleared in Finally even if a step fails.
    ''' </summary>
    Private Sub ExecutionFinishHandler(ByVal lngRowCount As Long) Handles Me.ExecutionFinish
        Try
            ' Same self-marshalling as ExecutionStartHandler, with the row count passed as the
            ' Invoke argument.
            If Me.InvokeRequired Then Me.Invoke(New ExecutionFinishEventHandler(AddressOf ExecutionFinishHandler), lngRowCount) : Return
            mnuStopExecution.Enabled = False
            mnuExecuteQuery.Enabled = True
            mnuExecuteQueryRepository.Enabled = True

            ' The count is whatever ExecuteQueryAsync had when it finished. That is the summed
            ' rows of every table, or the number of unmatched rows in comparison mode, or the rows
            ' counted before a failure or abort.
            stripRows.Text = "Rows affected: " & lngRowCount.ToString
            StopExecutionTimer()

            ' Written after the timer has stopped, so no later tick overwrites the final duration.
            UpdateExecutionTimer("Duration: " & TranslateIntSecondsToTime(DateDiff(DateInterval.Second, m_dtmExecutionStart, Now)))

            ' This call already runs on the form's thread, so Invoke runs SetQueryTextFocus at
            ' once.
            Me.Invoke(New SetQueryTextFocusDelegate(AddressOf SetQueryTextFocus))

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            m_bolExecuting = False
        End Try
    End Sub

    ''' <summary>
    ''' Any failure to focus, for example on a form being closed, is ignored.
    ''' </summary>
    Private Sub SetQueryTextFocus()
        Try
            txtQuery.Focus()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Aborts any previous timer thread so that only one ticks. The flag is set before Start so the
    ''' new loop's first test passes.
    ''' </summary>
    Private Sub StartExecutionTimer()
        Try
            If m_trdExecutionTimer IsNot Nothing Then
                m_trdExecutionTimer.Abort()
                m_trdExecutionTimer = Nothing
            End If

            m_trdExecutionTimer = New Thread(AddressOf ExecutionTimer)
            m_bolExecutionTimer = True
            m_trdExecutionTimer.Start()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on its own thread. Once a second it sends "Duration: " plus the formatted elapsed
    ''' seconds to the form's thread. For a run started at 10:00:00 and checked at 10:01:05,
    ''' DateDiff gives 65. An Abort from StopExecutionTimer surfaces as a ThreadAbortException
    ''' inside this Try and lands in the Catch.
    ''' </summary>
    Private Sub ExecutionTimer()
        Try
            Dim delUpdate As New UpdateExecutionTimerDelegate(AddressOf UpdateExecutionTimer)

            While m_bolExecutionTimer
                Me.Invoke(delUpdate, "Duration: " & TranslateIntSecondsToTime(DateDiff(DateInterval.Second, m_dtmExecutionStart, Now)))

                System.Threading.Thread.Sleep(1000)
            End While
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Errors are ignored, so a tick that arrives while the form is being torn down does nothing.
    ''' </summary>
    Private Sub UpdateExecutionTimer(ByVal strValue As String)
        Try
            stripDuration.Text = strValue
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Clearing the flag first means a timer thread that is between Invoke and Sleep also leaves
    ''' its loop on the next test.
    ''' </summary>
    Private Sub StopExecutionTimer()
        Try
            m_bolExecutionTimer = False

            If m_trdExecutionTimer IsNot Nothing Then
                m_trdExecutionTimer.Abort()
                m_trdExecutionTimer = Nothing
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' If no worker was ever started, this resets the menus and status directly with a row count of
    ''' 0. Otherwise it aborts the worker. The abort unwinds through ExecuteQueryAsync's Catch,
    ''' which appends the abort message, and its Finally, which raises ExecutionFinish.
    ''' </summary>
    Private Sub mnuStopExecution_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuStopExecution.Click
        Try
            If m_trdExecuteQuery Is Nothing Then
                ExecutionFinishHandler(0)
            Else
                'Should call script break
                m_trdExecuteQuery.Abort()
                m_trdExecuteQuery = Nothing
            End If

            ' Stops the ticking right away instead of waiting for ExecutionFinish from the aborted
            ' worker.
            StopExecutionTimer()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
#End Region

#Region " Report manipulation "
    ''' <summary>
    ''' Builds the report from the grids in m_dgCollection, using their columns and formatted cell
    ''' values, not from m_dsQuery. It returns the cached report while m_bolReportReady is set.
    ''' </summary>
    Private Sub GenerateReport()
        If m_bolReportReady Then
            Return
        End If

        Dim strTextData As String = ""
        Dim strHTMLData As String = ""

        Try
            stripStatus.Text = "Generating report view..."
            mnuPrintMenu.Enabled = False

            Dim sbReportBody As New System.Text.StringBuilder
            Dim sbReportHeader As New System.Text.StringBuilder
            Dim strQueryText As String = ""
            Dim strCompanyName As String = ""

            ' Uses the same choice the execute handlers make: the selected text if there is any,
            ' otherwise the whole editor.
            If Trim(txtQuery.SelectedText) = "" Then
                strQueryText = txtQuery.Text
            Else
                strQueryText = txtQuery.SelectedText
            End If

            ' The company name is optional. Any failure reading it leaves the header cell empty.
            Try
                strCompanyName = Servers.SqlManageServer.SQLManage.RepositoryDetails.CompanyName
            Catch ex As Exception
                strCompanyName = ""
            End Try

            ' The header opens a table and the body starts by closing it. strTextData puts a query
            ' and company row between the two, while strHTMLData leaves that table empty.
            sbReportHeader.AppendLine("<html><body>")
            sbReportHeader.AppendLine("<table style='width:100%; font-family:Verdana; font-size:10pt;' border='0' cellspacing='0'>")

            sbReportBody.AppendLine("</table>")
            sbReportBody.AppendLine("<br>")

            ' Each grid becomes its own bordered table: a header row of column names, then one row
            ' per grid row.
            For Each dgResults As DataGridView In m_dgCollection
                sbReportBody.AppendLine("<table style='width:100%; font-family:Verdana; font-size:10pt; border-top: solid 2px dimgray; border-bottom: solid 2px dimgray' border='0' cellspacing='0'>")
                sbReportBody.AppendLine("<tr>")

                For Each dgColumn As DataGridViewColumn In dgResults.Columns
                    sbReportBody.Append("<td nowrap style='border-bottom: solid 2px dimgray'>")
                    sbReportBody.Append(System.Net.WebUtility.HtmlEncode(dgColumn.Name))
                    sbReportBody.Append("</td>")
                Next

                sbReportBody.AppendLine("</tr>")

                For Each dgRow As DataGridViewRow In dgResults.Rows
                    sbReportBody.AppendLine("<tr>")

                    For Each dgRowColumn As DataGridViewColumn In dgResults.Columns
                        sbReportBody.Append("<td style='padding-left: 3px; padding-right: 3px;'>")

                        ' Image cells, such as bitmaps a grid shows for binary columns, produce no
                        ' text in the report.
                        If dgRow.Cells(dgRowColumn.Name).FormattedValue.GetType Is GetType(System.Drawing.Bitmap) Then
                            sbReportBody.AppendLine("")
                        Else
                            sbReportBody.Append(System.Net.WebUtility.HtmlEncode(CStr(dgRow.Cells(dgRowColumn.Name).FormattedValue)))
                        End If

                        sbReportBody.Append("</td>")
                    Next

                    sbReportBody.AppendLine("</tr>")
                Next

                sbReportBody.AppendLine("</table>")
                sbReportBody.AppendLine("<br>")
            Next

            sbReportBody.AppendLine("</body></html>")

            ' Only blank-line pairs become <br>. For example, "a\n\nb" gives "a<br>b", while a
            ' single newline stays plain whitespace in the HTML.
            strTextData = sbReportHeader.ToString & "<tr><td><font style='font-family: Verdana; font-size: 8pt;'><B>Executed query:</B> <I>" & System.Net.WebUtility.HtmlEncode(strQueryText).Replace(vbLf & vbLf, "<br>") & "</I></font></td><td align=right valign=top><b>" & System.Net.WebUtility.HtmlEncode(strCompanyName) & "</b></td></tr>" & sbReportBody.ToString
            strHTMLData = sbReportHeader.ToString & sbReportBody.ToString
        Catch ex As Exception
            ' On failure both variants hold the error text. The Finally still displays it, caches
            ' it and marks the report ready, so the same error text is reused until the next run.
            strTextData = "Error generating report: " & ex.Message
            strHTMLData = "Error generating report: " & ex.Message
        Finally
            Try
                ' m_pdReport_PrintPage prints from this copy, so the fallback printout matches
                ' whichever variant the browser shows.
                m_strReportHtml = If(My.Settings.MultiServerScriptingReportQueryText, strTextData, strHTMLData)
                If My.Settings.MultiServerScriptingReportQueryText Then
                    webReport.DocumentText = strTextData
                Else
                    webReport.DocumentText = strHTMLData
                End If
            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Try

            ' Runs whether or not the report built, so printing is never left disabled.
            mnuPrintMenu.Enabled = True
            stripStatus.Text = ""

            m_bolReportReady = True
        End Try
    End Sub
#End Region

#Region " Form Handlers "
    ''' <summary>
    ''' Answering No cancels the close. Otherwise the timer stops, the worker is aborted and the
    ''' editor text is saved, each step in its own Try so that one failure does not skip the rest.
    ''' </summary>
    Private Sub frmQuery_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If m_bolExecuting Then
                Dim objDialogResult As DialogResult

                objDialogResult = MsgBox("Current query is still executing, are you sure you wish to close the query editor?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo)

                If objDialogResult = Windows.Forms.DialogResult.No Then
                    e.Cancel = True
                    Return
                End If
            End If

            Try
                StopExecutionTimer()
            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Try

            Try
                If m_trdExecuteQuery IsNot Nothing Then
                    m_trdExecuteQuery.Abort()
                    m_trdExecuteQuery = Nothing
                End If
            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Try

            Try
                ' frmQuery_Load reads LastQuery, so the next editor opened starts with this text.
                LastQuery = txtQuery.Text
            Catch ex As Exception
                ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
            End Try
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the tree handler once so the server and database boxes show the current selection, then
    ''' restores the last query text.
    ''' </summary>
    Private Sub frmQuery_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            GlobalTreeServer_TreeAfterSelect(sender, Nothing)

            m_bolLoading = False 'Must set this after the GlobalTreeServer will fire

            txtQuery.Text = LastQuery
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the form's thread through Invoke. It switches to the grid tab, adds the grid and
    ''' then a 3-pixel splitter docked at the top after it, so the user can resize each stacked
    ''' grid. The splitter is named after its grid, for example "dgResults0_Splitter".
    ''' </summary>
    Private Sub AddResultsGrid(ByVal dgResults As DataGridView)
        Try
            tabResults.SelectedTab = tabGrid

            pnlContent.Controls.Add(dgResults)
            dgResults.BringToFront()

            Dim sp As New Splitter

            sp.Name = dgResults.Name & "_Splitter"
            sp.Height = 3
            sp.Dock = DockStyle.Top
            sp.BorderStyle = BorderStyle.Fixed3D
            sp.MinSize = 0
            sp.MinExtra = 0

            pnlContent.Controls.Add(sp)
            sp.BringToFront()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Called through Invoke at the start of each run. It takes every grid and splitter off the
    ''' panel, and ExecuteQueryAsync disposes the old grids afterwards.
    ''' </summary>
    Private Sub RemoveResultsGrid()
        Try
            pnlContent.Controls.Clear()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub AppendResultText(ByVal strLineText As String)
        Try
            txtResults.AppendText(strLineText)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub ClearResultText()
        Try
            txtResults.Clear()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Aborts any worker still running, so only one run's results reach the form. It then starts a
    ''' new thread with the params object. m_bolReportReady is cleared in Finally even if the start
    ''' fails.
    ''' </summary>
    Private Sub ExecuteQuery(ByVal objExecuteQueryParams As ExecuteQueryParams)
        Try
            If m_trdExecuteQuery IsNot Nothing Then
                'Should call script break
                m_trdExecuteQuery.Abort()
                m_trdExecuteQuery = Nothing
            End If

            tabResults.SelectedTab = tabText

            m_trdExecuteQuery = New Thread(AddressOf ExecuteQueryAsync)
            m_trdExecuteQuery.Start(objExecuteQueryParams)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            m_bolReportReady = False
        End Try
    End Sub

    ''' <summary>
    ''' Thread entry point. A parameterised thread start passes an Object, which is cast back to
    ''' ExecuteQueryParams here. Anything escaping the typed overload is logged.
    ''' </summary>
    Private Sub ExecuteQueryAsync(ByVal objParam As Object)
        Try
            ExecuteQueryAsync(DirectCast(objParam, ExecuteQueryParams))
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It picks the target from the params and the tree selection, fills
    ''' m_dsQuery, builds the grids and counts rows. Every path, including errors, early returns and
    ''' aborts, reaches the Finally that raises ExecutionFinish.
    ''' </summary>
    Private Sub ExecuteQueryAsync(ByVal objExecuteQueryParams As ExecuteQueryParams)
        Dim lngRowCount As Long = 0

        Dim delClearResult As ClearResultTextDelegate = Nothing
        Dim delAppendResult As AppendResultTextDelegate = Nothing
        Dim delRemoveResults As RemoveResultsGridDelegate = Nothing
        Dim delAddGrid As AddResultsGridDelegate = Nothing

        Try
            delClearResult = New ClearResultTextDelegate(AddressOf ClearResultText)
            delAppendResult = New AppendResultTextDelegate(AddressOf AppendResultText)
            delRemoveResults = New RemoveResultsGridDelegate(AddressOf RemoveResultsGrid)
            delAddGrid = New AddResultsGridDelegate(AddressOf AddResultsGrid)

            'Calls the execution start delegate
            RaiseEvent ExecutionStart()

            ' The old grids come off the panel before they are disposed further down.
            Me.Invoke(delRemoveResults)

            'Detect database to execute query against (based if we ran query from database)
            Dim strDatabaseName As String = ""

            ' A repository run always uses master. Otherwise the database comes from
            ' txtCurrentDatabase, as VerifySelectedItems set it. A single Server selection shows
            ' "master", a Database or Table selection shows its own database, and -NONE- or
            ' -MULTIPLE- give an empty name.
            If objExecuteQueryParams.RepositoryQuery Then
                strDatabaseName = "master"
            Else
                If txtCurrentDatabase.Text <> c_strMultiple And txtCurrentDatabase.Text <> c_strNone Then
                    strDatabaseName = Trim(txtCurrentDatabase.Text)
                End If
            End If

            'Clear current results
            Me.Invoke(delClearResult)
            Me.Invoke(delAppendResult, "[" & Now.ToString() & "]: Starting query execution..." & vbCrLf)

            ' Dropped now so that a failed run leaves no stale results for export.
            m_dsQuery = Nothing

            Dim bolServerColumn As Boolean = False
            Dim bolDatabaseColumn As Boolean = False

            ' The old grids were already taken off the panel by delRemoveResults above, and
            ' Controls.Clear does not dispose them, so they are disposed here, on the form's thread
            ' (under Mono, a grid destroyed from another thread can still be painting).
            If m_dgCollection Is Nothing Then
                m_dgCollection = New Collection
            Else
                ' The loop variable is reset, but the grid references stay in m_dgCollection until
                ' Clear below.
                For Each ctrControl As DataGridView In m_dgCollection
                    Me.Invoke(New MethodInvoker(AddressOf ctrControl.Dispose))
                    ctrControl = Nothing
                Next

                m_dgCollection.Clear()
            End If

            ' A repository run ignores the tree selection. Its row count is the sum of rows over
            ' every returned table.
            If objExecuteQueryParams.RepositoryQuery Then
                Me.Invoke(delAppendResult, "[" & Now.ToString() & "]: Executing query on repository server " & CType(Servers.SqlManageServer, SQLServerBASE).Name & "..." & vbCrLf)

                m_dsQuery = CType(Servers.SqlManageServer, SQLServerBASE).Query.GetDataSet(objExecuteQueryParams.Query, 6000, strDatabaseName, False, New QueryHandler(AddressOf SqlMessageHandler, AddressOf OleMessageHandler))

                For Each objDataTable As DataTable In m_dsQuery.Tables
                    lngRowCount += CLng(objDataTable.Rows.Count)
                Next
            Else
                ' With no selection, m_dsQuery stays Nothing, and the run ends with "No results".
                Select Case SelectedItems.Count
                    Case 0
                        'No selected objects, do nothing
                    Case 1
                        Select Case SelectedItems(0).SelectionType
                            ' A group is expanded into one Server selection per node under it. The
                            ' selection is replaced and the method calls itself, so the expanded
                            ' run takes the single or multi-selection path depending on how many
                            ' servers the group holds.
                            Case TreeSelection.TreeSelectionTypeEnum.Group
                                'This code should never be hit (should only be called after mouse click)
                                Dim objSelection As New TreeSelectionCollection

                                For Each objGroupItem As System.Windows.Forms.TreeNode In GlobalTreeServer(SelectedItems(0).GroupName)
                                    objSelection.Add(TreeSelection.TreeSelectionTypeEnum.Server, SelectedItems(0).GroupName, objGroupItem.Text, "", "", Servers(objGroupItem.Text))
                                Next

                                SetSelectedItems(objSelection)
                                ExecuteQueryAsync(objExecuteQueryParams)

                                Return

                            Case TreeSelection.TreeSelectionTypeEnum.Server
                                Me.Invoke(delAppendResult, "[" & Now.ToString() & "]: Executing query on server " & SelectedItems(0).ServerName & "..." & vbCrLf)

                                ' A failed privilege check is expected to throw, which ends the
                                ' run through the outer Catch with its message in the text tab.
                                Servers(SelectedItems(0).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MultiServerScripting, True)
                                m_dsQuery = CType(Servers(SelectedItems(0).ServerName), SQLServerBASE).Query.GetDataSet(objExecuteQueryParams.Query, 6000, strDatabaseName, False, New QueryHandler(AddressOf SqlMessageHandler, AddressOf OleMessageHandler))
                            ' strDatabaseName here is the selected database, because
                            ' VerifySelectedItems put it in txtCurrentDatabase.
                            Case TreeSelection.TreeSelectionTypeEnum.Database
                                Me.Invoke(delAppendResult, "[" & Now.ToString() & "]: Executing query on database " & SelectedItems(0).DatabaseName & " (" & SelectedItems(0).ServerName & "..." & vbCrLf)

                                Servers(SelectedItems(0).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MultiServerScripting, True)
                                m_dsQuery = CType(Servers(SelectedItems(0).ServerName), SQLServerBASE).Query.GetDataSet(objExecuteQueryParams.Query, 6000, strDatabaseName, False, New QueryHandler(AddressOf SqlMessageHandler, AddressOf OleMessageHandler))
                            ' The query text runs unchanged in the table's database. The table
                            ' name appears only in the log line.
                            Case TreeSelection.TreeSelectionTypeEnum.Table, TreeSelection.TreeSelectionTypeEnum.SystemTable
                                Me.Invoke(delAppendResult, "[" & Now.ToString() & "]: Executing query on table " & SelectedItems(0).TableName & " ([" & SelectedItems(0).ServerName & "]\" & SelectedItems(0).DatabaseName & ")..." & vbCrLf)

                                Servers(SelectedItems(0).ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MultiServerScripting, True)
                                m_dsQuery = CType(Servers(SelectedItems(0).ServerName), SQLServerBASE).Query.GetDataSet(objExecuteQueryParams.Query, 6000, strDatabaseName, False, New QueryHandler(AddressOf SqlMessageHandler, AddressOf OleMessageHandler))
                        End Select

                        ' Every returned table counts. For example, two result sets of 3 and 5
                        ' rows report 8.
                        For Each objDataTable As DataTable In m_dsQuery.Tables
                            lngRowCount += CLng(objDataTable.Rows.Count)
                        Next

                    ' Two or more selections: results from each are merged into a fresh m_dsQuery.
                    Case Else
                        m_dsQuery = New DataSet

                        Dim dsWork As DataSet = Nothing

                        bolServerColumn = False
                        bolDatabaseColumn = False

                        ' Only the first item is checked for a group. Every selected group is then
                        ' expanded, with duplicate group and server pairs skipped, before the run
                        ' starts again.
                        If SelectedItems.Count > 0 AndAlso SelectedItems(0).SelectionType = TreeSelection.TreeSelectionTypeEnum.Group Then
                            'This code should never be hit (should only be called after mouse click)
                            Dim objSelection As New TreeSelectionCollection

                            For Each objSelect As TreeSelection In SelectedItems
                                For Each objGroupItem As System.Windows.Forms.TreeNode In GlobalTreeServer(objSelect.GroupName)
                                    If objSelection(objSelect.GroupName, objGroupItem.Text) Is Nothing Then
                                        objSelection.Add(TreeSelection.TreeSelectionTypeEnum.Server, objSelect.GroupName, objGroupItem.Text, "", "", Servers(objGroupItem.Text))
                                    End If
                                Next
                            Next

                            SetSelectedItems(objSelection)
                            ExecuteQueryAsync(objExecuteQueryParams)

                            Return
                        Else
                            ' Maps result table name to a "server,database" key, then to a row
                            ' signature, then to the row. For example, "Table" to "S1,Sales" to
                            ' "id=5,name=x" to a row. MergeResults fills it and CompareResults
                            ' reads it.
                            Dim dicDictionary As New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, DataRow)))

                            For Each objSelect As TreeSelection In SelectedItems
                                Try
                                    ' A selection no case below runs merges nothing, not the previous selection's rows.
                                    dsWork = Nothing

                                    'Validates the activation
                                    If Not Servers(objSelect.ServerName).SQLManage.Activation.Valid Then
                                        Throw New Exception("Activation error: " & Servers(objSelect.ServerName).SQLManage.Activation.Message)
                                    End If

                                    ' Only Server and Database selections run here. Any other type
                                    ' leaves dsWork as Nothing and adds nothing.
                                    Select Case objSelect.SelectionType
                                        Case TreeSelection.TreeSelectionTypeEnum.Server
                                            Me.Invoke(delAppendResult, "[" & Now.ToString() & "]: Executing query on server " & objSelect.ServerName & "..." & vbCrLf)
                                            Servers(objSelect.ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MultiServerScripting, True)
                                            dsWork = CType(Servers(objSelect.ServerName), SQLServerBASE).Query.GetDataSet(objExecuteQueryParams.Query, 6000, strDatabaseName, False, New QueryHandler(AddressOf SqlMessageHandler, AddressOf OleMessageHandler))
                                            ' These flags stay set for the rest of the loop once
                                            ' any selection sets them, and MergeResults builds
                                            ' each new table's leading columns from them.
                                            bolServerColumn = True

                                        Case TreeSelection.TreeSelectionTypeEnum.Database
                                            Me.Invoke(delAppendResult, "[" & Now.ToString() & "]: Executing query on database " & objSelect.DatabaseName & "(" & objSelect.ServerName & ")..." & vbCrLf)
                                            Servers(objSelect.ServerName).ValidateSecurity(PrivilegesBASE.PrivilegesEnum.MultiServerScripting, True)
                                            ' Each Database selection uses its own database rather
                                            ' than the text box value, which reads -MULTIPLE-
                                            ' here.
                                            dsWork = CType(Servers(objSelect.ServerName), SQLServerBASE).Query.GetDataSet(objExecuteQueryParams.Query, 6000, objSelect.DatabaseName, False, New QueryHandler(AddressOf SqlMessageHandler, AddressOf OleMessageHandler))
                                            bolServerColumn = True
                                            bolDatabaseColumn = True

                                    End Select

                                    If dsWork IsNot Nothing Then
                                        ' The count is computed again after the loop, either from
                                        ' the comparison or from the merged tables.
                                        lngRowCount = 0

                                        MergeResults(dsWork, objSelect, objExecuteQueryParams, bolServerColumn, bolDatabaseColumn, dicDictionary)
                                    End If
                                Catch exSelection As Exception
                                    ' Prefixes the error with the selection's location, such as
                                    ' "[S1]\[Sales]: ", so a failure on one server among many can
                                    ' be told apart.
                                    Select Case objSelect.SelectionType
                                        Case TreeSelection.TreeSelectionTypeEnum.Server
                                            Me.Invoke(delAppendResult, "[" & objSelect.ServerName & "]: " & exSelection.Message & vbCrLf)

                                        Case TreeSelection.TreeSelectionTypeEnum.Database
                                            Me.Invoke(delAppendResult, "[" & objSelect.ServerName & "]\[" & objSelect.DatabaseName & "]: " & exSelection.Message & vbCrLf)

                                        Case TreeSelection.TreeSelectionTypeEnum.Table
                                            Me.Invoke(delAppendResult, "[" & objSelect.ServerName & "]\[" & objSelect.DatabaseName & "]\[" & objSelect.TableName & "]: " & exSelection.Message & vbCrLf)

                                        Case Else
                                            Me.Invoke(delAppendResult, exSelection.Message & vbCrLf)
                                    End Select
                                End Try
                            Next

                            ' In comparison mode the count is the number of rows kept by
                            ' CompareResults. Otherwise it is every merged row.
                            If objExecuteQueryParams.ComparisonQuery Then
                                Me.Invoke(delAppendResult, "[" & Now.ToString() & "]: COMPARING RESULTS, removing duplicate values..." & vbCrLf)

                                lngRowCount = CompareResults(dicDictionary)
                            Else
                                For Each dtQueryTable As DataTable In m_dsQuery.Tables
                                    lngRowCount += CLng(dtQueryTable.Rows.Count)
                                Next
                            End If
                        End If
                End Select
            End If

            ' Tables are walked from last to first, and each gets a grid bound to m_dsQuery
            ' through DataMember.
            If m_dsQuery IsNot Nothing Then
                For intIndex As Integer = (m_dsQuery.Tables.Count - 1) To 0 Step -1
                    Try
                        Dim dgResults As New DataGridView()

                        ' Cell display errors go to DataErrorHandler, which ignores them, instead
                        ' of raising the grid's default error dialog.
                        If Not Me.IsDisposed AndAlso Not Me.Disposing Then
                            AddHandler dgResults.DataError, AddressOf DataErrorHandler
                        End If

                        ' A single result fills the panel. Several results are stacked at the top,
                        ' each followed by a splitter.
                        If m_dsQuery.Tables.Count = 1 Then
                            dgResults.Dock = DockStyle.Fill
                        Else
                            dgResults.Dock = DockStyle.Top
                        End If

                        ' The index in the name matches the table's position in m_dsQuery, for
                        ' example dgResults2 for Tables(2).
                        dgResults.Name = "dgResults" & intIndex.ToString
                        dgResults.DataSource = m_dsQuery
                        dgResults.DataMember = m_dsQuery.Tables(intIndex).TableName

                        dgResults.BorderStyle = BorderStyle.FixedSingle

                        dgResults.AllowUserToAddRows = False
                        dgResults.AllowUserToDeleteRows = False
                        dgResults.AllowUserToOrderColumns = True
                        dgResults.AllowUserToResizeColumns = True
                        dgResults.ReadOnly = True
                        dgResults.AllowUserToResizeRows = True
                        dgResults.RowHeadersVisible = False
                        dgResults.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

                        ' The grid is created on the worker but placed on the panel through
                        ' Invoke, on the form's thread.
                        Me.Invoke(delAddGrid, dgResults)
                        m_dgCollection.Add(dgResults)

                        Dim strAliasText As String = ""

                        If objExecuteQueryParams.RepositoryQuery Then
                            strAliasText &= " [" & CType(Servers.SqlManageServer, SQLServerBASE).Name & "]"
                        Else
                            For Each objSelect As TreeSelection In SelectedItems
                                Select Case objSelect.SelectionType
                                    Case TreeSelection.TreeSelectionTypeEnum.Server
                                        strAliasText &= " [" & objSelect.ServerName & "]"

                                    Case TreeSelection.TreeSelectionTypeEnum.Database
                                        strAliasText &= " [" & objSelect.ServerName & "|" & objSelect.DatabaseName & "]"

                                    Case TreeSelection.TreeSelectionTypeEnum.Table
                                        strAliasText &= " [" & objSelect.ServerName & "|" & objSelect.DatabaseName & "|" & objSelect.TableName & "]"
                                End Select
                            Next
                        End If

                    Catch ex As Exception
                        ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
                    End Try
                Next

                If m_dgCollection Is Nothing Then
                    tabResults.SelectedTab = tabText
                    Return
                Else
                    ' No grids means no tables were returned, so the messages tab stays in front.
                    If m_dgCollection.Count = 0 Then
                        tabResults.SelectedTab = tabText
                    Else
                        tabResults.SelectedTab = tabGrid
                        Try
                            For Each dataGrid As DataGridView In m_dgCollection
                                If dataGrid Is Nothing OrElse dataGrid.Columns.Count <= 0 Then
                                    Continue For
                                End If

                                ' CompareResults removes the Duplicate column, so Server name is
                                ' column 0 and Database name is column 1 in both modes. Green
                                ' marks the rows a comparison kept, and yellow marks a plain
                                ' merge.
                                If bolServerColumn Then
                                    If objExecuteQueryParams.ComparisonQuery Then
                                        If dataGrid.Columns(0) IsNot Nothing Then
                                            dataGrid.Columns(0).DefaultCellStyle.BackColor = Color.LightGreen
                                        End If
                                    Else
                                        If dataGrid.Columns(0) IsNot Nothing Then
                                            dataGrid.Columns(0).DefaultCellStyle.BackColor = Color.Yellow
                                        End If
                                    End If
                                End If

                                If bolDatabaseColumn Then
                                    If objExecuteQueryParams.ComparisonQuery Then
                                        If dataGrid.Columns(1) IsNot Nothing Then
                                            dataGrid.Columns(1).DefaultCellStyle.BackColor = Color.LightGreen
                                        End If
                                    Else
                                        If dataGrid.Columns(1) IsNot Nothing Then
                                            dataGrid.Columns(1).DefaultCellStyle.BackColor = Color.Yellow
                                        End If
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Else
                Me.Invoke(delAppendResult, "No results" & vbCrLf)
                tabResults.SelectedTab = tabText
            End If
        Catch ex As Exception
            ' The delegate is Nothing only if the failure came before the delegates were created.
            If delAppendResult IsNot Nothing Then
                Me.Invoke(delAppendResult, ex.Message & vbCrLf)
            End If

            ' These two calls run on the worker, relying on the cross-thread check being off.
            tabResults.SelectedTab = tabText
            txtQuery.Focus()

            m_dsQuery = Nothing
        Finally
            ' Always raised, so the menus are re-enabled and the timer stops after success,
            ' failure or abort.
            RaiseEvent ExecutionFinish(lngRowCount)
        End Try
    End Sub

    ''' <summary>
    ''' Merges one selection's results (a multi-server run, behind the activation check) into
    ''' m_dsQuery, or in comparison mode into dicDictionary under the selection's key.
    ''' </summary>
    Private Sub MergeResults(ByVal dsWork As DataSet, ByVal objSelect As TreeSelection, ByVal objExecuteQueryParams As ExecuteQueryParams, ByVal bolServerColumn As Boolean, ByVal bolDatabaseColumn As Boolean, ByVal dicDictionary As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, DataRow))))
        ' Holds the table and row currently being built. Both are reassigned on each pass.
        Dim dtWork As DataTable = Nothing
        Dim drWork As DataRow = Nothing

        For Each dtQueryTable As DataTable In dsWork.Tables
            ' Each result table name, such as "Table", gets its own server-to-rows map the first
            ' time any selection returns it.
            If Not dicDictionary.ContainsKey(dtQueryTable.TableName) Then
                dicDictionary.Add(dtQueryTable.TableName, New Dictionary(Of String, Dictionary(Of String, DataRow)))
            End If

            ' The first selection to return a table name sets that table's schema. The optional
            ' Duplicate, Server name and Database name columns come first, then the query's
            ' columns with their types. For example: Duplicate, Server name, Database name, id,
            ' name.
            If m_dsQuery.Tables(dtQueryTable.TableName) Is Nothing Then
                dtWork = New DataTable(dtQueryTable.TableName)

                If objExecuteQueryParams.ComparisonQuery Then
                    dtWork.Columns.Add(New DataColumn("Duplicate", GetType(Boolean)))
                End If

                If bolServerColumn Then
                    dtWork.Columns.Add(New DataColumn("Server name"))
                End If

                If bolDatabaseColumn Then
                    dtWork.Columns.Add(New DataColumn("Database name"))
                End If

                For Each dcQueryColumn As DataColumn In dtQueryTable.Columns
                    dtWork.Columns.Add(dcQueryColumn.ColumnName, dcQueryColumn.DataType)
                Next

                m_dsQuery.Tables.Add(dtWork)
            End If

            ' The key is registered before any row arrives, so a selection whose result has zero
            ' rows takes part in the comparison (one whose query failed adds no key).
            If Not dicDictionary(dtQueryTable.TableName).ContainsKey(objSelect.ServerName & "," & objSelect.DatabaseName) Then
                dicDictionary(dtQueryTable.TableName).Add(objSelect.ServerName & "," & objSelect.DatabaseName, New Dictionary(Of String, DataRow))
            End If

            For Each drQueryRow As DataRow In dtQueryTable.Rows
                ' NewRow gives a row with the merged schema that is not yet in the table. In
                ' comparison mode it stays detached in the map until CompareResults adds it.
                drWork = m_dsQuery.Tables(dtQueryTable.TableName).NewRow

                If bolServerColumn Then
                    drWork("Server name") = objSelect.ServerName
                End If

                If bolDatabaseColumn Then
                    drWork("Database name") = objSelect.DatabaseName
                End If

                ' Built from the columns the merged table shares, in the source order, as
                ' name=value pairs. For example, id 5 and name x give "id=5,name=x". Equal
                ' signatures within one selection keep only the first row.
                Dim strRowSignature As String = ""

                For Each dcQueryColumn As DataColumn In dtQueryTable.Columns
                    ' Columns missing from the schema fixed by the first selection are left out of
                    ' both the row and the signature.
                    If m_dsQuery.Tables(dtQueryTable.TableName).Columns.Contains(dcQueryColumn.ColumnName) Then
                        drWork(dcQueryColumn.ColumnName) = drQueryRow(dcQueryColumn.ColumnName)

                        If objExecuteQueryParams.ComparisonQuery Then
                            If strRowSignature <> "" Then
                                strRowSignature &= ","
                            End If

                            strRowSignature &= dcQueryColumn.ColumnName & "=" & drQueryRow(dcQueryColumn.ColumnName).ToString
                        End If
                    End If
                Next

                If objExecuteQueryParams.ComparisonQuery Then
                    If Not dicDictionary(dtQueryTable.TableName)(objSelect.ServerName & "," & objSelect.DatabaseName).ContainsKey(strRowSignature) Then
                        dicDictionary(dtQueryTable.TableName)(objSelect.ServerName & "," & objSelect.DatabaseName).Add(strRowSignature, drWork)
                    End If
                Else
                    ' Without comparison every row is added, so identical rows from different
                    ' servers all appear.
                    m_dsQuery.Tables(dtQueryTable.TableName).Rows.Add(drWork)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Adds the rows of dicDictionary that are missing from at least one selection to m_dsQuery;
    ''' returns their count.
    ''' </summary>
    Private Function CompareResults(ByVal dicDictionary As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, DataRow)))) As Long
        Try
            For Each strTableName As String In dicDictionary.Keys
                For Each strServer As String In dicDictionary(strTableName).Keys
                    For Each strRowSignature As String In dicDictionary(strTableName)(strServer).Keys
                        ' Counts how many selections hold this signature, starting at 1 for the
                        ' one being examined. With selections A, B and C, a row in all three
                        ' reaches 3 while A is walked, and both C's and A's copies are marked. B's
                        ' copy is marked on its own pass. A row only in A and B stops at 2 and is
                        ' kept from both. With a single selection nothing is marked.
                        Dim lngDuplicateCount As Integer = 1

                        For Each strDupServer As String In dicDictionary(strTableName).Keys
                            If strDupServer = strServer Then
                                Continue For
                            End If

                            If dicDictionary(strTableName)(strDupServer).ContainsKey(strRowSignature) Then
                                lngDuplicateCount += 1

                                If lngDuplicateCount = dicDictionary(strTableName).Keys.Count Then
                                    dicDictionary(strTableName)(strDupServer)(strRowSignature)("Duplicate") = True
                                    dicDictionary(strTableName)(strServer)(strRowSignature)("Duplicate") = True
                                End If
                            End If
                        Next
                    Next
                Next
            Next

            ' Second pass: rows never marked are added to m_dsQuery, so only rows missing from at
            ' least one selection remain, one per selection that had them.
            Dim lngUniqueRowCount As Long = 0

            For Each strTableName As String In dicDictionary.Keys
                If m_dsQuery.Tables.Contains(strTableName) Then
                    For Each strServer As String In dicDictionary(strTableName).Keys
                        For Each drUnique As DataRow In dicDictionary(strTableName)(strServer).Values
                            ' Unmarked rows still hold DBNull in Duplicate, which is why the check
                            ' comes before the comparison with True.
                            If m_dsQuery.Tables(strTableName).Columns.Contains("Duplicate") AndAlso Not IsDBNull(drUnique("Duplicate")) AndAlso drUnique("Duplicate") = True Then
                                Continue For
                            End If

                            m_dsQuery.Tables(strTableName).Rows.Add(drUnique)
                            lngUniqueRowCount += 1
                        Next
                    Next

                    ' The helper column is removed after the rows are in, which shifts Server name
                    ' to column 0 for the grid colouring.
                    If m_dsQuery.Tables(strTableName).Columns.Contains("Duplicate") Then
                        m_dsQuery.Tables(strTableName).Columns.Remove("Duplicate")
                    End If
                End If
            Next

            Return lngUniqueRowCount
        Catch ex As Exception
            ' On failure any rows already added stay in m_dsQuery, but the reported count is 0.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Runs the editor's own execute request as a plain run: not a repository query and not a
    ''' comparison.
    ''' </summary>
    Private Sub txtQuery_ExecuteQuery() Handles txtQuery.ExecuteQuery
        Try
            'Execute query call (same as if menu item was clicked)
            mnuExecuteQuery_ButtonClick(Me, Nothing)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the two boxes ExecuteQueryAsync reads to choose the database. A single Server
    ''' selection shows "master", other single selections show their own server and database, and
    ''' several selections show -MULTIPLE- in both.
    ''' </summary>
    Private Sub VerifySelectedItems()
        Try
            Select Case SelectedItems.Count
                Case 0
                    txtCurrentServer.Text = c_strNone
                    txtCurrentDatabase.Text = c_strNone

                Case 1
                    Select Case SelectedItems(0).SelectionType
                        Case TreeSelection.TreeSelectionTypeEnum.Server
                            txtCurrentServer.Text = SelectedItems(0).ServerName
                            txtCurrentDatabase.Text = "master"

                        Case TreeSelection.TreeSelectionTypeEnum.Database
                            txtCurrentServer.Text = SelectedItems(0).ServerName
                            txtCurrentDatabase.Text = SelectedItems(0).DatabaseName

                        Case Else
                            txtCurrentServer.Text = SelectedItems(0).ServerName
                            txtCurrentDatabase.Text = SelectedItems(0).DatabaseName
                    End Select

                Case Else
                    txtCurrentServer.Text = c_strMultiple
                    txtCurrentDatabase.Text = c_strMultiple

            End Select
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
#End Region

#Region " Global interface function implementations "

    ''' <summary>
    ''' Refreshes the base form, then resyncs the server and database boxes with the tree.
    ''' </summary>
    Public Overrides Sub ForceRefresh()
        MyBase.ForceRefresh()
        GlobalTreeServer_TreeAfterSelect(Me, Nothing)
    End Sub

    ''' <summary>
    ''' The base handler runs first. The boxes are updated only while the editor is visible.
    ''' </summary>
    Public Overrides Sub GlobalTreeServer_TreeAfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        MyBase.GlobalTreeServer_TreeAfterSelect(sender, e)
        If Me.Visible = False Then
            Return
        End If

        Try
            VerifySelectedItems()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking a table runs SELECT * FROM the text of the table's schema entry, in the
    ''' database shown in txtCurrentDatabase. Under the "_System Tables" node, only a selection
    ''' typed SystemTable runs the query.
    ''' </summary>
    Public Overrides Sub GlobalTreeServer_TreeDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.GlobalTreeServer_TreeDoubleClick(sender, e)
        If Me.Visible = False Then
            Return
        End If

        Try
            If SelectedItems IsNot Nothing AndAlso SelectedItems.Count > 0 AndAlso (SelectedItems(0).SelectionType = TreeSelection.TreeSelectionTypeEnum.Table OrElse SelectedItems(0).SelectionType = TreeSelection.TreeSelectionTypeEnum.SystemTable) Then
                If SelectedItems(0).TableName = "_System Tables" Then
                    If SelectedItems(0).SelectionType <> TreeSelection.TreeSelectionTypeEnum.Table Then
                        ExecuteQuery(New ExecuteQueryParams("SELECT * FROM " & CType(CType(Servers(SelectedItems(0).ServerName).Databases(), Dictionary(Of String, BelvoNor.Engine.Pro.Database))(SelectedItems(0).DatabaseName), DatabaseBASE).Schema(SelectedItems(0).TableName).Text, False, False))
                    End If
                Else
                    ExecuteQuery(New ExecuteQueryParams("SELECT * FROM " & CType(CType(Servers(SelectedItems(0).ServerName).Databases(), Dictionary(Of String, BelvoNor.Engine.Pro.Database))(SelectedItems(0).DatabaseName), DatabaseBASE).Schema(SelectedItems(0).TableName).Text, False, False))
                End If
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

#Region " Menu handlers "
    ''' <summary>
    ''' Opens in the ScriptsLibrary folder under the application folder when it exists, and
    ''' otherwise in the application folder. Each editor line is written with the writer's line
    ''' ending.
    ''' </summary>
    Private Sub mnuQuerySave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuerySave.Click
        Try
            Dim objSaveFileDialog As New SaveFileDialog

            objSaveFileDialog.Reset()

            If IO.Directory.Exists(Application.StartupPath & "\ScriptsLibrary") Then
                objSaveFileDialog.InitialDirectory = Application.StartupPath & "\ScriptsLibrary"
            Else
                objSaveFileDialog.InitialDirectory = Application.StartupPath
            End If

            objSaveFileDialog.FileName = "AlneTroUserQuery.sql"
            objSaveFileDialog.DefaultExt = "sql"
            objSaveFileDialog.Filter = "SQL Files (*.sql)|*.sql|Text Files (*.txt)|*.txt"

            Dim objDialogReturn As DialogResult

            objDialogReturn = objSaveFileDialog.ShowDialog(Me)

            If objDialogReturn = Windows.Forms.DialogResult.Cancel Then
                Return
            End If

            Dim strLine As String

            Dim objWriter As New IO.StreamWriter(objSaveFileDialog.FileName)

            For Each strLine In txtQuery.Lines
                objWriter.WriteLine(strLine)
            Next

            objWriter.Close()

            MsgBox("Query saved SUCCESSFULLY", MsgBoxStyle.Information)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The export writes m_dsQuery rather than the grids, with one header line and a blank line
    ''' after each table. A quote in a name or value is doubled, as CSV reads it back.
    ''' </summary>
    Private Sub mnuQueryResultSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQueryResultSave.Click
        Try
            ' Checks the results panel rather than m_dsQuery. After a run that returned no tables,
            ' the panel is empty and the export stops here.
            If pnlContent.Controls.Count = 0 Then
                Throw New Exception("No results can be found for export")
            End If

            Dim objSaveFileDialog As New SaveFileDialog

            objSaveFileDialog.Reset()
            objSaveFileDialog.InitialDirectory = Application.StartupPath

            objSaveFileDialog.FileName = "AlneTroUserQueryResults.csv"
            objSaveFileDialog.DefaultExt = "csv"
            objSaveFileDialog.Filter = "CSV (Comma delimited) (*.csv)|*.csv"

            Dim objDialogReturn As DialogResult

            objDialogReturn = objSaveFileDialog.ShowDialog(Me)

            If objDialogReturn = Windows.Forms.DialogResult.Cancel Then
                Return
            End If

            Dim objWriter As New IO.StreamWriter(objSaveFileDialog.FileName)

            Dim intIndex As Integer = 0
            Dim strLineText As String = ""

            If m_dsQuery IsNot Nothing Then
                For Each dtResults As DataTable In m_dsQuery.Tables
                    strLineText = ""

                    For Each dcResults As DataColumn In dtResults.Columns
                        ' Every caption is quoted and followed by a comma. The trailing comma is
                        ' cut off below, so for columns a and b, "a","b", becomes "a","b".
                        strLineText = strLineText & """" & dcResults.Caption.ToString.Replace("""", """""") & ""","
                    Next

                    objWriter.WriteLine(Trim(strLineText).Substring(0, Trim(strLineText).Length - 1))

                    For Each drResults As DataRow In dtResults.Rows
                        strLineText = ""

                        For intIndex = 0 To dtResults.Columns.Count - 1
                            ' A GUID is written as its string form, inside quotes.
                            If drResults(intIndex).GetType Is GetType(Guid) Then
                                Dim guidValue As Guid = CType(drResults(intIndex), Guid)
                                Dim strValue As String = guidValue.ToString

                                strLineText = strLineText & """" & IgnoreNullString(strValue, "", True) & ""","
                            Else
                                strLineText = strLineText & """" & IgnoreNullString(drResults(intIndex), "", True).Replace("""", """""") & ""","
                            End If
                        Next

                        objWriter.WriteLine(Trim(strLineText).Substring(0, Trim(strLineText).Length - 1))
                    Next

                    ' A blank line separates one table from the next in the file.
                    objWriter.WriteLine()
                Next
            End If

            objWriter.Close()

            MsgBox("Results saved SUCCESSFULLY", MsgBoxStyle.Information)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the file line by line and joins the lines with CRLF, so the editor gets CRLF line
    ''' endings and a trailing CRLF whatever the file used.
    ''' </summary>
    Private Sub mnuQueryLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQueryLoad.Click
        Try
            Dim objFileDialog As New OpenFileDialog

            objFileDialog.Reset()
            If IO.Directory.Exists(Application.StartupPath & "\ScriptsLibrary") Then
                objFileDialog.InitialDirectory = Application.StartupPath & "\ScriptsLibrary"
            Else
                objFileDialog.InitialDirectory = Application.StartupPath
            End If

            objFileDialog.DefaultExt = "sql"
            objFileDialog.Filter = "SQL Files (*.sql)|*.sql|Text Files (*.txt)|*.txt"

            Dim objDialogReturn As DialogResult

            objDialogReturn = objFileDialog.ShowDialog(Me)

            If objDialogReturn = Windows.Forms.DialogResult.Cancel Then
                Return
            End If

            Dim objReader As New IO.StreamReader(objFileDialog.FileName)
            Dim strScript As String = ""

            While objReader.Peek <> -1
                strScript &= objReader.ReadLine & vbCrLf
            End While

            objReader.Close()

            txtQuery.Text = strScript
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

#Region " Query result handlers "
    ''' <summary>
    ''' Grid data errors are discarded so the grid does not show its own error dialog for each cell
    ''' it cannot format.
    ''' </summary>
    Private Sub DataErrorHandler(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs)
        'Ignore
    End Sub

    ''' <summary>
    ''' Called during query execution on the worker thread and appends to txtResults on the form's
    ''' (under Mono, a text box changed from another thread while it paints fails). Each message is
    ''' prefixed with the server name and switches to the Messages tab.
    ''' </summary>
    Private Sub SqlMessageHandler(ByVal sender As Object, ByVal e As SqlClient.SqlInfoMessageEventArgs)
        Try
            ' Runs the handler again on the form's thread, with the same sender and arguments,
            ' then returns.
            If Me.InvokeRequired Then Me.Invoke(New SqlClient.SqlInfoMessageEventHandler(AddressOf SqlMessageHandler), sender, e) : Return
            If sender IsNot Nothing AndAlso sender.GetType Is GetType(SqlConnection) Then
                Try
                    txtResults.AppendText("[" & CType(sender, SqlConnection).DataSource & "]: ")
                Catch ex As Exception
                End Try
            End If

            txtResults.AppendText(e.Message & vbCrLf)

            If tabResults.SelectedTab IsNot tabText Then
                tabResults.SelectedTab = tabText
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Same output as SqlMessageHandler for OLE DB connections, but it appends from whichever
    ''' thread raises it. That works because the cross-thread check is off.
    ''' </summary>
    Private Sub OleMessageHandler(ByVal sender As Object, ByVal e As OleDb.OleDbInfoMessageEventArgs)
        Try
            If sender IsNot Nothing AndAlso sender.GetType Is GetType(OleDbConnection) Then
                Try
                    txtResults.AppendText("[" & CType(sender, OleDbConnection).DataSource & "]: ")
                Catch ex As Exception

                End Try
            End If

            txtResults.AppendText(e.Message & vbCrLf)

            If tabResults.SelectedTab IsNot tabText Then
                tabResults.SelectedTab = tabText
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
#End Region

#Region " Print handlers "
    ''' <summary>
    ''' The report text last shown in webReport. m_pdReport_PrintPage prints from it.
    ''' </summary>
    Private m_strReportHtml As String = ""
    ''' <summary>
    ''' The fallback document the print dialogs use when webReport cannot show its own.
    ''' </summary>
    Private WithEvents m_pdReport As New Printing.PrintDocument
    ''' <summary>
    ''' Characters of the decoded report already printed. Each page starts here, and the offset
    ''' returns to 0 after the last page so the next preview or print starts again.
    ''' </summary>
    Private m_intReportPrinted As Integer

    ''' <summary>
    ''' The browser's own dialog; where the browser has none (Mono's WebBrowser), the same dialog
    ''' over m_pdReport, a document printing the report's text.
    ''' </summary>
    Private Sub ShowReportDialog(ByVal delBrowserDialog As Action, ByVal delReportDialog As Action)
        Try
            ' Only NotImplementedException triggers the fallback. Any other error goes to the
            ' caller's Catch and is logged there.
            delBrowserDialog()
        Catch ex As NotImplementedException
            delReportDialog()
        End Try
    End Sub

    Private Sub m_pdReport_PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs) Handles m_pdReport.PrintPage
        ' Rows on lines, cells apart by tabs, the report's own tags and the line breaks after them dropped, the encoded text of the query and the cells read back as typed and fetched; each page goes on where the last ended.
        Dim strText As String = System.Net.WebUtility.HtmlDecode(System.Text.RegularExpressions.Regex.Replace(System.Text.RegularExpressions.Regex.Replace(m_strReportHtml, "(</?(html|body|table|tr|td)( [^>]*)?>)\r?\n", "$1").Replace("</tr>", vbLf).Replace("</td>", vbTab).Replace("<br>", vbLf), "</?(html|body|table|tr|td|br|font|B|I|b)( [^>]*)?>|\r", ""))
        ' Math.Min keeps the offset within range if the report is now shorter than when printing
        ' began.
        strText = strText.Substring(Math.Min(m_intReportPrinted, strText.Length))
        Dim intChars, intLines As Integer
        Using fntReport As New Font("Verdana", 8)
            ' Mono's printer page is in points, the margins in hundredths of an inch (as on Windows and in the preview); its Graphics is the same on every page, so the scale is set, not added.
            If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not m_pdReport.PrintController.IsPreview Then e.Graphics.Transform = New Drawing2D.Matrix(0.72F, 0, 0, 0.72F, 0, 0)
            ' MeasureString reports how many characters fit inside the margin bounds. For example,
            ' if 1,800 of 5,000 characters fit, the offset moves to 1,800 and another page
            ' follows.
            e.Graphics.MeasureString(strText, fntReport, e.MarginBounds.Size, StringFormat.GenericTypographic, intChars, intLines)
            e.Graphics.DrawString(strText, fntReport, Brushes.Black, e.MarginBounds, StringFormat.GenericTypographic)
        End Using
        m_intReportPrinted += intChars
        ' More pages are needed while some text did not fit on this one.
        e.HasMorePages = intChars < strText.Length
        If Not e.HasMorePages Then m_intReportPrinted = 0
    End Sub

    Private Sub mnuPrintPageSetup_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            webReport.ShowPageSetupDialog()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuPrintPreview_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            webReport.ShowPrintPreviewDialog()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub mnuPrintAction_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            webReport.ShowPrintDialog()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The menu item is hidden in both constructors.
    ''' </summary>
    Private Sub mnuScriptsLibrary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScriptsLibrary.Click
        Try
            Dim objScriptsLibrary As New ezmsScriptLib

            objScriptsLibrary.ShowDialog()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region " Execute handlers "
    ''' <summary>
    ''' An empty or whitespace-only editor runs nothing. A non-blank selection runs on its own,
    ''' which lets part of a script be run.
    ''' </summary>
    Private Sub mnuExecuteQuery_ButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExecuteQuery.ButtonClick
        Try
            If Trim(txtQuery.Text) = "" Then
                Return
            End If

            'if no text is selected, then execute entire editor, otherwise execute selected text
            If Trim(txtQuery.SelectedText) = "" Then
                ExecuteQuery(New ExecuteQueryParams(txtQuery.Text, False, False))
            Else
                ExecuteQuery(New ExecuteQueryParams(txtQuery.SelectedText, False, False))
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The comparison flag matters only when two or more items are selected. A single selection
    ''' ignores it.
    ''' </summary>
    Private Sub mnuExecuteComparisonQuery_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExecuteComparisonQuery.Click
        Try
            If Trim(txtQuery.Text) = "" Then
                Return
            End If

            'if no text is selected, then execute entire editor, otherwise execute selected text
            If Trim(txtQuery.SelectedText) = "" Then
                ExecuteQuery(New ExecuteQueryParams(txtQuery.Text, False, True))
            Else
                ExecuteQuery(New ExecuteQueryParams(txtQuery.SelectedText, False, True))
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the repository server's master database, whatever is selected in the tree.
    ''' </summary>
    Private Sub mnuExecuteQueryRepository_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExecuteQueryRepository.Click
        Try
            If Trim(txtQuery.Text) = "" Then
                Return
            End If

            'if no text is selected, then execute entire editor, otherwise execute selected text
            If Trim(txtQuery.SelectedText) = "" Then
                ExecuteQuery(New ExecuteQueryParams(txtQuery.Text, True, False))
            Else
                ExecuteQuery(New ExecuteQueryParams(txtQuery.SelectedText, True, False))
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The report is generated first so that both webReport and m_strReportHtml are current. If
    ''' nothing has run since the last report, the cached one is reused.
    ''' </summary>
    Private Sub mnuPrintPageSetupResults_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPrintPageSetupResults.Click
        Try
            'Generate the HTML report
            GenerateReport()
            SetQueryTextFocus()

            ShowReportDialog(AddressOf webReport.ShowPageSetupDialog, Sub() Call New PageSetupDialog With {.Document = m_pdReport}.ShowDialog(Me))
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as page setup. The fallback preview renders m_pdReport through
    ''' m_pdReport_PrintPage.
    ''' </summary>
    Private Sub mnuPrintPreviewResults_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPrintPreviewResults.Click
        Try
            'Generate the HTML report
            GenerateReport()
            SetQueryTextFocus()

            ShowReportDialog(AddressOf webReport.ShowPrintPreviewDialog, Sub()
                                                                           m_pdReport.PrintController = New Printing.StandardPrintController ' a preview reuses the controller left by the last one
                                                                           Call New PrintPreviewDialog With {.Document = m_pdReport}.ShowDialog(Me)
                                                                       End Sub)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The fallback prints only when the dialog returns OK.
    ''' </summary>
    Private Sub mnuPrintActionResults_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPrintActionResults.Click
        Try
            'Generate the HTML report
            GenerateReport()
            SetQueryTextFocus()

            ShowReportDialog(AddressOf webReport.ShowPrintDialog, Sub()
                                                                    If New PrintDialog With {.Document = m_pdReport}.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then m_pdReport.PrintController = New Printing.StandardPrintController : m_pdReport.Print() ' Mono's preview and print dialogs leave their own controllers on it
                                                                End Sub)
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#End Region

End Class
