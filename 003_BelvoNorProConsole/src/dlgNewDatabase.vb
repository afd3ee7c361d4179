' Collects the settings for a new database on one named server and passes them to that server's
' NewEmptyDatabase call. The constructor stores the server name, and every later step uses it to
' look up the server in EnterpriseModule.Servers. On Load, LoadValues syncs the enabled state of
' the controls, then fills the default file locations and the collation list from that server.
' Create queues CreateNewDB on a DynamicActionForm, and CreateNewDB validates the input, turns the
' controls into strings, creates the database and closes the dialog. Cancelled starts False and is
' set True only by the Cancel button.
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base
Imports BelvoNor.Pro.Console.EnterpriseModule

Public Class dlgNewDatabase

    ''' <summary>
    ''' Always the first entry in cmbCollation. When it is selected, CreateNewDB passes an empty
    ''' collation string instead of a collation name.
    ''' </summary>
    Private Const c_strServerCollation As String = "{Default Server Collation}"

#Region "Class Level Declarations"

    Private m_strServerName As String
    ''' <summary>
    ''' Set True only by btnCancel and False only after a successful create, so closing the window
    ''' any other way leaves the default False.
    ''' </summary>
    Private m_bolCancelled As Boolean

#End Region

#Region "Properties"

    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return m_bolCancelled
        End Get
    End Property

    Private ReadOnly Property ServerName() As String
        Get
            Return m_strServerName
        End Get
    End Property

#End Region

#Region "Form Loading"

    Private Sub LoadValues()
        ' Calls the handlers directly with Nothing arguments so that Enabled states match the
        ' designer's initial Checked values; none of these handlers uses sender or e.
        radDataGrowth_Click(Me, Nothing)
        radDataMax_Click(Me, Nothing)
        radLogGrowth_Click(Me, Nothing)
        radLogMaxUnrestricted_Click(Me, Nothing)
        chkDataAutoGrow_CheckedChanged(Me, Nothing)
        chkLogAutoGrow_CheckedChanged(Me, Nothing)

        ' Runs before LoadDefaultLocations, so empty boxes first disable their groups. Filling the
        ' boxes afterwards raises TextChanged again, which recomputes the same states.
        txtDataLocation_TextChanged(Me, Nothing)
        txtLogLocation_TextChanged(Me, Nothing)

        LoadDefaultLocations()
        LoadCollationCombo()
    End Sub

    Private Sub LoadDefaultLocations()
        Try

            ' Appends a backslash to the server's default paths. If the lookup or cast fails, the
            ' exception is logged and the boxes stay empty, which keeps the data and log option
            ' groups disabled.
            txtDataLocation.Text = CType(EnterpriseModule.Servers(ServerName), SQLServerBASE).SQLDefaultDataLocation & "\"
            txtLogLocation.Text = CType(EnterpriseModule.Servers(ServerName), SQLServerBASE).SQLDefaultLogLocation & "\"

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub LoadCollationCombo()
        Try
            Dim strCollationItem As String

            cmbCollation.Items.Clear()
            ' Adds the sentinel before the server's list, so SelectedIndex 0 below selects the
            ' server default.
            cmbCollation.Items.Add(c_strServerCollation)

            For Each strCollationItem In CType(EnterpriseModule.Servers(ServerName), SQLServerBASE).CollationList
                cmbCollation.Items.Add(strCollationItem)
            Next

            cmbCollation.SelectedIndex = 0
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

#Region "Growth Events"

    ''' <summary>
    ''' One handler serves both radio buttons and enables only the numeric box that matches the
    ''' checked one. For example, checking Mb enables numDataGrowthMb and disables
    ''' numDataGrowthPercent.
    ''' </summary>
    Private Sub radDataGrowth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radDataGrowthPercent.Click, radDataGrowthMb.Click
        numDataGrowthMb.Enabled = radDataGrowthMb.Checked
        numDataGrowthPercent.Enabled = radDataGrowthPercent.Checked
    End Sub

    Private Sub radDataMax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radDataMaxRestrict.Click, radDataMaxUnrestricted.Click
        numDataMaxRestrict.Enabled = radDataMaxRestrict.Checked
    End Sub

    Private Sub radLogGrowth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radLogGrowthPercent.Click, radLogGrowthMb.Click
        numLogGrowthMb.Enabled = radLogGrowthMb.Checked
        numLogGrowthPercent.Enabled = radLogGrowthPercent.Checked
    End Sub

    Private Sub radLogMaxUnrestricted_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radLogMaxRestrict.Click, radLogMaxUnrestricted.Click
        numLogMaxRestrict.Enabled = radLogMaxRestrict.Checked
    End Sub

    ''' <summary>
    ''' txtDataLocation_TextChanged also writes both of these groups, and whichever handler runs
    ''' last decides their state.
    ''' </summary>
    Private Sub chkDataAutoGrow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDataAutoGrow.CheckedChanged
        grpDataFileGrowth.Enabled = chkDataAutoGrow.Checked
        grpDataFileMax.Enabled = chkDataAutoGrow.Checked
    End Sub

    Private Sub chkLogAutoGrow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLogAutoGrow.CheckedChanged
        grpLogFileGrowth.Enabled = chkLogAutoGrow.Checked
        grpLogFileMax.Enabled = chkLogAutoGrow.Checked
    End Sub

    ''' <summary>
    ''' A name made only of whitespace counts as empty because of Trim. LoadValues does not call
    ''' this handler, so the initial state comes from the designer.
    ''' </summary>
    Private Sub txtDatabaseName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDatabaseName.TextChanged
        If Trim(txtDatabaseName.Text) = "" Then
            lblCollationTitle.Enabled = False
            cmbCollation.Enabled = False
            grpData.Enabled = False
            grpLog.Enabled = False
        Else
            lblCollationTitle.Enabled = True
            cmbCollation.Enabled = True
            grpData.Enabled = True
            grpLog.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' An empty location disables the auto-grow checkbox and every data subgroup. A non-empty
    ''' location re-enables them, but growth and max still follow the checkbox.
    ''' </summary>
    Private Sub txtDataLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDataLocation.TextChanged
        If Trim(txtDataLocation.Text) = "" Then
            chkDataAutoGrow.Enabled = False
            grpDataFileGrowth.Enabled = False
            grpDataFileMax.Enabled = False
            grpInitialData.Enabled = False
        Else
            chkDataAutoGrow.Enabled = True
            grpDataFileGrowth.Enabled = chkDataAutoGrow.Checked
            grpDataFileMax.Enabled = chkDataAutoGrow.Checked
            grpInitialData.Enabled = True
        End If
    End Sub

    Private Sub txtLogLocation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogLocation.TextChanged
        If Trim(txtLogLocation.Text) = "" Then
            chkLogAutoGrow.Enabled = False
            grpLogFileGrowth.Enabled = False
            grpLogFileMax.Enabled = False
            grpInitialLog.Enabled = False
        Else
            chkLogAutoGrow.Enabled = True
            grpLogFileGrowth.Enabled = chkLogAutoGrow.Checked
            grpLogFileMax.Enabled = chkLogAutoGrow.Checked
            grpInitialLog.Enabled = True
        End If
    End Sub


#End Region

#Region "Browse Functions"

    ''' <summary>
    ''' Browses folders only (ShowFiles False) on the same server, starting at the current text. A
    ''' chosen path replaces the text only when the browse is not cancelled, and that raises
    ''' TextChanged.
    ''' </summary>
    Private Sub btnDataBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDataBrowse.Click
        Try
            Dim objBrowse As New dlgBrowse()

            objBrowse.ShowFiles = False
            objBrowse.SelectedServerName = ServerName
            objBrowse.StartLocation = Trim(txtDataLocation.Text)
            objBrowse.ShowDialog(Me)

            If objBrowse.Cancelled = False Then

                txtDataLocation.Text = objBrowse.SelectedPath

            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub btnLogBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogBrowse.Click
        Try
            Dim objBrowse As New dlgBrowse()

            objBrowse.ShowFiles = False
            objBrowse.SelectedServerName = ServerName
            objBrowse.StartLocation = Trim(txtLogLocation.Text)
            objBrowse.ShowDialog(Me)

            If objBrowse.Cancelled = False Then

                txtLogLocation.Text = objBrowse.SelectedPath

            End If

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

#End Region

#Region "Constructor"

    ''' <summary>
    ''' strServerName is the key into EnterpriseModule.Servers for every load, browse and create in
    ''' this dialog.
    ''' </summary>
    Public Sub New(ByVal strServerName As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_strServerName = strServerName
    End Sub

#End Region

#Region "Button Click Events"

    Private Sub dlgNewDatabase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shows the form before LoadValues, so it is on screen while the server lookups run.
        Me.Show()

        LoadValues()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_bolCancelled = True
        Me.Close()
    End Sub

    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        Try
            Dim objWorkCollection As DynamicActionMethodCollection
            Dim objProgress As DynamicActionForm

            ' Builds a collection with a single action. DynamicActionForm runs CreateNewDB through
            ' the AddressOf delegate and is shown modeless, with this dialog as its owner.
            objWorkCollection = New DynamicActionMethodCollection("Creating a new Database", "Create a new database on server", CType(My.Resources.Resource_Reports.ResourceManager.GetObject("server_add"), System.Drawing.Bitmap))
            objWorkCollection.AddAction("Creating new Database", AddressOf CreateNewDB, False, Nothing)

            objProgress = New DynamicActionForm(objWorkCollection)
            objProgress.Show(Me)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the form's controls directly and ignores objParam. Each validation failure throws with
    ''' a user-facing message, which the Catch logs, so the dialog stays open for correction.
    ''' </summary>
    Private Sub CreateNewDB(ByVal objParam As Object)
        Try
            Dim strCollation As String
            Dim strInitialDataSize As String
            Dim strInitialLogSize As String
            Dim strMaxDataSize As String
            Dim strMaxLogSize As String
            Dim strDataGrowth As String
            Dim strLogGrowth As String
            Dim objExistingDatabase As Database = Nothing

            If Trim(txtDatabaseName.Text) = "" Then Throw New Exception("Please supply a valid database name")
            ' The name check goes through the server's Databases dictionary. Whether it ignores
            ' case depends on the comparer that dictionary was built with. A found entry that is
            ' not Nothing counts as an existing database.
            If CType(Servers(ServerName).Databases(), Dictionary(Of String, Database)).TryGetValue(Trim(txtDatabaseName.Text), objExistingDatabase) AndAlso objExistingDatabase IsNot Nothing Then Throw New Exception("The database " & Trim(txtDatabaseName.Text) & " already exists on server " & ServerName & "," & vbCrLf & "Please supply a new database name")
            If Trim(txtDataLocation.Text) = "" Then Throw New Exception("Please supply a valid location for the database's DATA file")
            If Trim(txtLogLocation.Text) = "" Then Throw New Exception("Please supply a valid location for the database's LOG file")

            ' An empty string means the value was not supplied, and it reaches NewEmptyDatabase as
            ' empty.
            strInitialDataSize = ""
            strInitialLogSize = ""
            strMaxDataSize = ""
            strMaxLogSize = ""
            strDataGrowth = ""
            strLogGrowth = ""
            strCollation = ""

            ' Sizes are bare decimal text with no unit suffix. Only the growth values below get
            ' "MB" or "%".
            If chkInitialData.Checked = True Then strInitialDataSize = numInitialData.Value.ToString
            If chkInitialLog.Checked = True Then strInitialLogSize = numInitialLog.Value.ToString

            ' For example, with auto-grow on, Restrict at 500 and Percent at 10, max becomes "500"
            ' and growth becomes "10%". With Unrestricted, max stays "". With auto-grow off, both
            ' become "0".
            If chkDataAutoGrow.Checked = True Then
                If radDataMaxRestrict.Checked = True Then strMaxDataSize = numDataMaxRestrict.Value.ToString
                If radDataGrowthMb.Checked = True Then strDataGrowth = numDataGrowthMb.Value.ToString & "MB"
                If radDataGrowthPercent.Checked = True Then strDataGrowth = numDataGrowthPercent.Value.ToString & "%"
            Else
                strMaxDataSize = "0"
                strDataGrowth = "0"
            End If

            If chkLogAutoGrow.Checked = True Then
                If radLogMaxRestrict.Checked = True Then strMaxLogSize = numLogMaxRestrict.Value.ToString
                If radLogGrowthMb.Checked = True Then strLogGrowth = numLogGrowthMb.Value.ToString & "MB"
                If radLogGrowthPercent.Checked = True Then strLogGrowth = numLogGrowthPercent.Value.ToString & "%"
            Else
                strMaxLogSize = "0"
                strLogGrowth = "0"
            End If

            ' Compares the selected item with the sentinel as text. Only a real collation name is
            ' passed on, and the sentinel leaves strCollation empty.
            If cmbCollation.SelectedItem <> c_strServerCollation Then strCollation = CStr(cmbCollation.SelectedItem)

            Servers(ServerName).NewEmptyDatabase(Trim(txtDatabaseName.Text), Trim(txtDataLocation.Text), Trim(txtLogLocation.Text), strInitialDataSize, strInitialLogSize, strMaxDataSize, strMaxLogSize, strDataGrowth, strLogGrowth, strCollation)

            ' Runs only after NewEmptyDatabase returns without throwing, so the success message
            ' and Close are reached only on success.
            m_bolCancelled = False

            MsgBox("The new database [" & Trim(txtDatabaseName.Text) & "] SUCCESSFULLY created on server " & ServerName, MsgBoxStyle.Information)

            Me.Close()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' The initial size can be edited only while its checkbox is checked. CreateNewDB also ignores
    ''' the value when the box is unchecked.
    ''' </summary>
    Private Sub chkInitialData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInitialData.CheckedChanged
        numInitialData.Enabled = chkInitialData.Checked
    End Sub

    Private Sub chkInitialLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInitialLog.CheckedChanged
        numInitialLog.Enabled = chkInitialLog.Checked
    End Sub
End Class
