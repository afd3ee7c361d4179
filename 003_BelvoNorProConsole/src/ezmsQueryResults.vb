' Lets a user run a custom alert's query against one of the connected servers and see the returned
' rows in a grid. The constructor stores the preliminary query, the base query, the parameter
' dictionary and the execution context, then fills the server list and builds one input row per
' parameter. Each input control writes its edited value back into its parameter object through
' ParamValueChangedHandler, which finds the parameter by the number at the end of the control's
' name. On a trial run, those stored values replace the @PARAMn and @DATABASE_NAME tokens, a DROP
' TABLE is appended for each temp table named in the preliminary query, and the result is bound to
' the grid. Changing the server refills the database list, and rebuilds the parameter rows when
' any list takes its items from a query.
Imports BelvoNor.Engine.Pro.CustomAlertDefinition
Imports BelvoNor.Engine.Pro.CustomAlertParameter

Public Class ezmsQueryResults

#Region "MEMBERS"
    Private m_strPreliminaryQuery As String
    Private m_strAlertQuery As String
    ''' <summary>
    ''' Keyed by parameter id, which must equal the parameter's ParamId, because
    ''' ParamValueChangedHandler looks values up by the id it takes from a control's name.
    ''' </summary>
    Private m_dicAlertParams As SortedDictionary(Of Integer, CustomAlertParam)
    Private m_enuExecutionContext As AlertAppliesToEnum
#End Region

#Region "PROPERTIES"

    Private ReadOnly Property AlertPreliminaryQuery() As String
        Get
            Return m_strPreliminaryQuery
        End Get
    End Property

    Private ReadOnly Property AlertBaseQuery() As String
        Get
            Return m_strAlertQuery
        End Get
    End Property

    ''' <summary>
    ''' Created empty when the constructor was given Nothing, so every loop over the parameters
    ''' simply runs zero times.
    ''' </summary>
    Private ReadOnly Property AlertParams() As SortedDictionary(Of Integer, CustomAlertParam)
        Get
            If m_dicAlertParams Is Nothing Then m_dicAlertParams = New SortedDictionary(Of Integer, CustomAlertParam)
            Return m_dicAlertParams
        End Get
    End Property

    Private ReadOnly Property AlertExecutionContext() As AlertAppliesToEnum
        Get
            Return m_enuExecutionContext
        End Get
    End Property

    ''' <summary>
    ''' Throws when no server is selected; every caller runs inside a Try.
    ''' </summary>
    Private ReadOnly Property ContextServerName() As String
        Get
            Return cmbServerContext.SelectedItem.ToString
        End Get
    End Property

    ''' <summary>
    ''' Falls back to "master" whenever the database panel is hidden, whatever the database combo
    ''' holds.
    ''' </summary>
    Private ReadOnly Property ContextDatabaseName() As String
        Get
            If pnlDatabaseContext.Visible Then
                Return cmbDatabaseContext.SelectedItem.ToString
            Else
                Return "master"
            End If
        End Get
    End Property

#End Region

#Region "CONSTRUCTORS"

    Public Sub New(ByVal strPreliminaryQuery As String, ByVal strAlertQuery As String, ByVal dicAlertParams As SortedDictionary(Of Integer, CustomAlertParam), ByVal enuExecutionContext As AlertAppliesToEnum)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization code after InitializeComponent() is called.
        m_strPreliminaryQuery = strPreliminaryQuery
        m_strAlertQuery = strAlertQuery
        m_dicAlertParams = dicAlertParams
        m_enuExecutionContext = enuExecutionContext

        ' The server list must be filled first, because query-sourced lists read ContextServerName
        ' while the parameter rows are built. Selecting the first server also raises
        ' SelectedIndexChanged, which fills the database list before InitializeParameters runs
        ' here.
        PopulateServerList()
        InitializeParameters()

    End Sub

#End Region

#Region "METHODS"

    Private Sub PopulateServerList()
        Try
            cmbServerContext.Items.Clear()
            ' Only connected servers are offered; if none are connected, nothing is selected and
            ' the database list stays empty.
            For Each objServer As Engine.Pro.SQLServer In Servers.Servers.Values
                If objServer.IsConnected Then cmbServerContext.Items.Add(objServer.Name)
            Next
            If cmbServerContext.Items.Count > 0 Then cmbServerContext.SelectedIndex = 0
        Catch oEx As Exception
        End Try
    End Sub


    Private Sub PopulateDatabaseList(ByVal strServerName As String)
        Try

            cmbDatabaseContext.Items.Clear()
            ' Any failure, such as an unknown server name, is swallowed and leaves the list
            ' cleared.
            For Each objDatabase As Engine.Pro.Database In CType(Servers(strServerName).Databases(), Dictionary(Of String, Engine.Pro.Database)).Values
                cmbDatabaseContext.Items.Add(objDatabase.Name)
            Next

            If cmbDatabaseContext.Items.Count > 0 Then
                ' Prefers "master" and otherwise falls back to the first database listed.
                If cmbDatabaseContext.Items.Contains("master") Then
                    cmbDatabaseContext.SelectedItem = "master"
                Else
                    cmbDatabaseContext.SelectedIndex = 0
                End If
            End If

        Catch oEx As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds one docked row per parameter inside the container and grows the group box to fit; it
    ''' can run again at any time because it first discards the previous rows.
    ''' </summary>
    Private Sub InitializeParameters()

        Try

            Me.SuspendLayout()

            ' Remove any existing param controls
            For intIndex As Integer = pnlParameterContainer.Controls.Count - 1 To 0 Step -1
                ' Disposing a control removes it from its parent, so walking the collection
                ' backwards keeps the remaining indexes valid.
                pnlParameterContainer.Controls(intIndex).Dispose()
            Next
            pnlParameterContainer.Controls.Clear()

            ' Base height for the context area; each row adds 23, so three parameters give 65 + 3
            ' × 23 = 134.
            grpContextAndParameters.Height = 65 '46 + 19

            ' SortedDictionary yields the parameters in ascending id order.
            For Each objParam As CustomAlertParam In AlertParams.Values

                Dim pnlParam As New Panel
                pnlParam.Name = "pnlParam" & objParam.ParamId.ToString
                pnlParam.Dock = DockStyle.Top
                pnlParam.Height = 23

                Dim lblParamTitle As New Label
                lblParamTitle.Name = "lblParamTitle" & objParam.ParamId.ToString
                lblParamTitle.AutoSize = True
                lblParamTitle.Dock = DockStyle.Left
                lblParamTitle.Padding = New Padding(0, 4, 0, 0)
                lblParamTitle.Text = "@PARAM" & objParam.ParamId.ToString & ": "

                Dim lblTextBefore As New Label
                lblTextBefore.Name = "lblTextBefore" & objParam.ParamId.ToString
                lblTextBefore.AutoSize = True
                lblTextBefore.Dock = DockStyle.Left
                lblTextBefore.Padding = New Padding(0, 4, 0, 0)
                lblTextBefore.Text = objParam.TextBefore

                Dim lblTextAfter As New Label
                lblTextAfter.Name = "lblTextAfter" & objParam.ParamId.ToString
                lblTextAfter.AutoSize = True
                lblTextAfter.Dock = DockStyle.Fill
                lblTextAfter.Padding = New Padding(0, 4, 0, 0)
                lblTextAfter.Text = objParam.TextAfter


                Dim cmbInput As ComboBox = Nothing
                Dim numInput As NumericUpDown = Nothing
                Dim txtInput As TextBox = Nothing

                ' Exactly one input control is created; any other control type leaves all three
                ' Nothing, so the row shows only its labels.
                Select Case objParam.ControlType

                    Case AlertParamControlTypeEnum.LISTBOX

                        cmbInput = New ComboBox
                        cmbInput.Name = "cmbInput" & objParam.ParamId.ToString
                        cmbInput.Dock = DockStyle.Left
                        cmbInput.DropDownStyle = ComboBoxStyle.DropDownList
                        cmbInput.Width = objParam.ControlWidth

                        Dim strItems As String = ""
                        Select Case objParam.ListSource
                            Case AlertParamListSourceEnum.MANUAL
                                strItems = objParam.ListData
                            ' Runs ListData as a query on the selected server with a 60-second
                            ' timeout and joins the first column of every row with ";". Any error
                            ' leaves the list empty.
                            Case AlertParamListSourceEnum.SELECT

                                'execute stored proc for current server to get value list

                                strItems = ""

                                Try
                                    For Each objRow As Data.DataRow In Servers(ContextServerName).Query.ExecuteDataSelect(objParam.ListData, 60, "", True, Nothing).Rows
                                        If strItems <> "" Then strItems &= ";"
                                        strItems &= objRow(0)
                                    Next
                                Catch oEx As Exception
                                End Try

                        End Select

                        If strItems <> "" Then
                            ' Items are split on ";", so "Low;High" gives two entries, and an item
                            ' that itself contains ";" becomes several.
                            For Each strItem As String In strItems.Split(";"c)
                                cmbInput.Items.Add(strItem)
                            Next
                            If cmbInput.Items.Count > 0 Then
                                If cmbInput.Items.Contains(objParam.ListDefaultValue) Then
                                    cmbInput.SelectedItem = objParam.ListDefaultValue
                                Else
                                    cmbInput.SelectedIndex = 0
                                End If
                            End If
                        End If

                        ' The handler is attached only after the default is selected, so building
                        ' the row does not write back into the parameter; the numeric and text
                        ' cases follow the same order.
                        AddHandler cmbInput.SelectedValueChanged, AddressOf ParamValueChangedHandler

                    Case AlertParamControlTypeEnum.NUMERIC

                        numInput = New NumericUpDown
                        numInput.Name = "numInput" & objParam.ParamId.ToString
                        numInput.Dock = DockStyle.Left
                        numInput.Width = objParam.ControlWidth
                        ' The range is set before Value because NumericUpDown throws when Value
                        ' falls outside Minimum..Maximum; the outer Catch would then stop building
                        ' the remaining rows.
                        numInput.Minimum = objParam.MinimumValue
                        numInput.Maximum = objParam.MaximumValue
                        numInput.Value = objParam.DefaultNumericValue
                        AddHandler numInput.ValueChanged, AddressOf ParamValueChangedHandler

                    Case AlertParamControlTypeEnum.TEXTUAL

                        txtInput = New TextBox
                        txtInput.Name = "txtInput" & objParam.ParamId.ToString
                        txtInput.Dock = DockStyle.Left
                        txtInput.Width = objParam.ControlWidth
                        txtInput.Text = objParam.DefaultTextValue
                        AddHandler txtInput.TextChanged, AddressOf ParamValueChangedHandler

                End Select

                ' Docking is applied to the last-added control first, so the title sits at the far
                ' left, then the leading text and then the input, and the Fill label takes the
                ' rest: "@PARAMn: before [input] after".
                pnlParam.Controls.Add(lblTextAfter)
                If cmbInput IsNot Nothing Then pnlParam.Controls.Add(cmbInput)
                If numInput IsNot Nothing Then pnlParam.Controls.Add(numInput)
                If txtInput IsNot Nothing Then pnlParam.Controls.Add(txtInput)
                pnlParam.Controls.Add(lblTextBefore)
                pnlParam.Controls.Add(lblParamTitle)
                pnlParameterContainer.Controls.Add(pnlParam)

                grpContextAndParameters.Height += pnlParam.Height
                ' Moving each new top-docked row to the front lays it out after the earlier rows,
                ' so rows appear top to bottom in id order.
                pnlParam.BringToFront()

            Next

        Catch oEx As Exception
        Finally
            ' Layout resumes in Finally, so a failed build still leaves the form laying itself
            ' out.
            Me.ResumeLayout()
        End Try

    End Sub

#End Region

    Private Sub cmbServerContext_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbServerContext.SelectedIndexChanged
        Try

            Select Case AlertExecutionContext
                Case Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.DATABASE
                    pnlDatabaseContext.Enabled = False
                Case Engine.Pro.CustomAlertDefinition.AlertAppliesToEnum.DATABASE
                    pnlDatabaseContext.Enabled = True
            End Select

            ' The database list depends on the server and is always refilled.
            PopulateDatabaseList(cmbServerContext.SelectedItem.ToString)

            ' A full rebuild is needed only when a list draws its items from a query, because
            ' those items come from the selected server; the other inputs are rebuilt from the
            ' values the handler has already stored.
            For Each objParam As CustomAlertParam In AlertParams.Values
                If objParam.ControlType = AlertParamControlTypeEnum.LISTBOX AndAlso objParam.ListSource = AlertParamListSourceEnum.SELECT Then
                    InitializeParameters()
                    Exit For
                End If
            Next

        Catch oEx As Exception
        End Try
    End Sub

    Private Sub btnTryQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTryQuery.Click
        Try

            dgResults.DataSource = Nothing

            Dim strFinalQuery As String = ""

            ' The preliminary query is prepended on its own line and both run as one batch.
            strFinalQuery = AlertPreliminaryQuery & vbCrLf & AlertBaseQuery

            ' The database name becomes a Unicode string literal with quotes doubled, so O'Brien
            ' turns into N'O''Brien'.
            strFinalQuery = strFinalQuery.Replace("@DATABASE_NAME", "N'" & Replace(Trim(cmbDatabaseContext.SelectedItem.ToString), "'", "''") & "'")

            ' Values come from the parameter objects, not the controls; ParamValueChangedHandler
            ' keeps them up to date.
            For Each objParameter As CustomAlertParam In AlertParams.Values
                Select Case objParameter.ControlType
                    Case AlertParamControlTypeEnum.LISTBOX
                        strFinalQuery = strFinalQuery.Replace("@PARAM" & objParameter.ParamId.ToString, "N'" & Replace(objParameter.ListDefaultValue, "'", "''") & "'")
                    Case AlertParamControlTypeEnum.NUMERIC
                        ' Numeric values are inserted bare, without quotes.
                        strFinalQuery = strFinalQuery.Replace("@PARAM" & objParameter.ParamId.ToString, objParameter.DefaultNumericValue.ToString)
                    Case AlertParamControlTypeEnum.TEXTUAL
                        strFinalQuery = strFinalQuery.Replace("@PARAM" & objParameter.ParamId.ToString, "N'" & Replace(objParameter.DefaultTextValue, "'", "''") & "'")
                End Select
            Next

            If AlertPreliminaryQuery.Contains("#") Then
                Dim dicTempTables As New Dictionary(Of String, String)
                ' CRLF pairs are replaced before lone CRs and LFs, so a line break between two names
                ' still splits them.
                For Each strTable As String In AlertPreliminaryQuery.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Split(" "c)
                    ' Each space-separated token starting with "#" is kept once, so "SELECT * INTO
                    ' #t" followed by "INSERT #t" yields a single "#t".
                    If strTable.Length > 0 AndAlso strTable.Substring(0, 1) = "#" AndAlso Not dicTempTables.ContainsKey(strTable) Then
                        dicTempTables.Add(strTable, strTable)
                    End If
                Next
                If dicTempTables.Count > 0 Then
                    For Each strTable As String In dicTempTables.Values
                        ' Dropping the temp tables at the end of the batch means a second trial
                        ' run can create them again.
                        strFinalQuery &= vbCrLf & "DROP TABLE " & strTable
                    Next
                End If
            End If

            ' Runs with a 180-second timeout in ContextDatabaseName and binds the returned table
            ' straight to the grid.
            dgResults.DataSource = Servers(ContextServerName()).Query.ExecuteDataSelect(strFinalQuery, 180, ContextDatabaseName, True, Nothing)

        Catch oEx As Exception
            ' Any failure, including an SQL error, is shown to the user and leaves the grid empty,
            ' since its data source was cleared above.
            MsgBox(oEx.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by all three input types; the control's name minus its prefix gives the parameter id,
    ''' e.g. "cmbInput12" becomes 12.
    ''' </summary>
    Private Sub ParamValueChangedHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim intParamID As Integer = 0

            ' The check is on the exact type, so a subclass of these controls reaches the Else
            ' branch and reports an invalid type.
            If sender.GetType Is GetType(ComboBox) Then
                intParamID = CType(sender, ComboBox).Name.Replace("cmbInput", "")
                If AlertParams.ContainsKey(intParamID) Then
                    AlertParams(intParamID).ListDefaultValue = CType(sender, ComboBox).SelectedItem.ToString
                End If
            ElseIf sender.GetType Is GetType(NumericUpDown) Then
                intParamID = CType(sender, NumericUpDown).Name.Replace("numInput", "")
                If AlertParams.ContainsKey(intParamID) Then
                    ' Convert.ToInt32 rounds the decimal to the nearest whole number, with halves
                    ' going to the even neighbour.
                    AlertParams(intParamID).DefaultNumericValue = Convert.ToInt32(CType(sender, NumericUpDown).Value)
                End If
            ElseIf sender.GetType Is GetType(TextBox) Then
                intParamID = CType(sender, TextBox).Name.Replace("txtInput", "")
                If AlertParams.ContainsKey(intParamID) Then
                    AlertParams(intParamID).DefaultTextValue = CType(sender, TextBox).Text.ToString
                End If
            Else
                Throw New Exception("Invalid param type")
            End If

        Catch oEx As Exception
            MsgBox(oEx.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
