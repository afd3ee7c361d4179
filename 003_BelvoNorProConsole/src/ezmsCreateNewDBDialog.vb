' A modal form for creating an empty database on one server, which is named in the constructor and
' used as the key into Servers. On load it syncs control enablement, then fills the default data
' and log folders and the collation list from that server. OK hands CreateNewDB to a
' DynamicActionForm. CreateNewDB checks the inputs, turns the size and growth controls into
' strings, and calls NewEmptyDatabase. Cancelled stays True unless that call returns without an
' exception.
Imports BelvoNor.Engine.Base
Imports BelvoNor.Engine

Public Class ezmsCreateNewDBDialog

#Region "   Class level constants"
    ''' <summary>
    ''' Sentinel placed first in the collation combo; when it is selected, CreateNewDB passes an
    ''' empty collation string.
    ''' </summary>
    Private Const c_strServerCollation As String = "{Default Server Collation}"
#End Region

#Region "   Private properties declarations"
    ''' <summary>
    ''' Key used for every Servers lookup and for the server tree refresh, set once in the
    ''' constructor.
    ''' </summary>
    Private m_strServerName As String
#End Region

#Region "   Declarations"
    ''' <summary>
    ''' Starts True, so closing the form in any way other than a completed CreateNewDB reports
    ''' cancellation.
    ''' </summary>
    Private m_bolCancelled As Boolean = True
#End Region

#Region "   Read Only Properties"
    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return (m_bolCancelled)
        End Get
    End Property
    Private ReadOnly Property ServerName() As String
        Get
            Return (m_strServerName)
        End Get
    End Property
#End Region

#Region "   Option Loading and Saving"
    ''' <summary>
    ''' Runs each enablement handler with Nothing arguments so control states match the designer's
    ''' initial checked values before any data loads. Filling the location boxes afterwards raises
    ''' their TextChanged handlers again when the text changes.
    ''' </summary>
    Private Sub LoadValues()
        radDataGrowth_Click(Me, Nothing)
        radDataMax_Click(Me, Nothing)
        radLogGrowth_Click(Me, Nothing)
        radLogMaxUnrestricted_Click(Me, Nothing)
        chkDataAutoGrow_CheckedChanged(Me, Nothing)
        chkLogAutoGrow_CheckedChanged(Me, Nothing)
        txtDataLocation_TextChanged(Me, Nothing)
        txtLogLocation_TextChanged(Me, Nothing)

        LoadDefaultLocations()
        LoadCollationCombo()
    End Sub

    ''' <summary>
    ''' Adds a trailing backslash to each folder when it lacks one, so a path such as C:\Data
    ''' becomes C:\Data\. Any exception is passed to ActivityLogger and both boxes keep whatever
    ''' text was already set.
    ''' </summary>
    Private Sub LoadDefaultLocations()
        Try
            txtDataLocation.Text = CType(Servers(ServerName), SQLServerBASE).SQLDefaultDataLocation
            txtLogLocation.Text = CType(Servers(ServerName), SQLServerBASE).SQLDefaultLogLocation
            If Trim(txtDataLocation.Text).Substring(Trim(txtDataLocation.Text).Length() - 1, 1) <> "\" Then
                txtDataLocation.Text &= "\"
            End If
            If Trim(txtLogLocation.Text).Substring(Trim(txtLogLocation.Text).Length() - 1, 1) <> "\" Then
                txtLogLocation.Text &= "\"

            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The sentinel is always at index 0 and selected by default, followed by the server's
    ''' collations in the order CollationList returns them.
    ''' </summary>
    Private Sub LoadCollationCombo()
        Dim strTemp As String
        Try
            cmbCollation.Items.Clear()
            cmbCollation.Items.Add(c_strServerCollation)
            For Each strTemp In CType(Servers(ServerName), SQLServerBASE).CollationList
                cmbCollation.Items.Add(strTemp)
            Next
            cmbCollation.SelectedIndex = 0

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

#End Region

#Region "   Form Events Captured (Buttons, List, etc.)"

#Region "   radBlah_Click"
    ''' <summary>
    ''' Shared by both growth radios: only the numeric box for the checked unit stays editable, and
    ''' CreateNewDB reads only that one.
    ''' </summary>
    Private Sub radDataGrowth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radDataGrowthMb.Click, radDataGrowthPercent.Click
        numDataGrowthMb.Enabled = radDataGrowthMb.Checked
        numDataGrowthPercent.Enabled = radDataGrowthPercent.Checked
    End Sub

    ''' <summary>
    ''' The maximum-size box is editable only when Restrict is checked; Unrestricted leaves the max
    ''' string empty.
    ''' </summary>
    Private Sub radDataMax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radDataMaxUnrestricted.Click, radDataMaxRestrict.Click
        numDataMaxRestrict.Enabled = radDataMaxRestrict.Checked
    End Sub

    Private Sub radLogGrowth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radLogGrowthMb.Click, radLogGrowthPercent.Click
        numLogGrowthMb.Enabled = radLogGrowthMb.Checked
        numLogGrowthPercent.Enabled = radLogGrowthPercent.Checked
    End Sub

    Private Sub radLogMaxUnrestricted_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radLogMaxUnrestricted.Click, radLogMaxRestrict.Click
        numLogMaxRestrict.Enabled = radLogMaxRestrict.Checked
    End Sub
#End Region

#Region "   chk and txt CHANGES"
    ''' <summary>
    ''' Turning auto-grow off disables both growth groups. CreateNewDB then sends "0" for growth and
    ''' max size, whatever the boxes hold.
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
    ''' Not called by LoadValues, so these controls keep their designer state until the name is
    ''' first edited. An all-blank name disables them.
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
    ''' The growth groups are enabled only when the location is non-blank and auto-grow is checked;
    ''' chkDataAutoGrow_CheckedChanged alone does not look at the location.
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

    ''' <summary>
    ''' Same rule as the data location: a blank log path disables auto-grow, the growth groups and
    ''' the initial-size group.
    ''' </summary>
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

#Region "   Browse Connect SQLServer"
    ''' <summary>
    ''' Opens the folder-only browser at the current trimmed path and replaces the text only on a
    ''' non-cancelled result. That in turn raises txtDataLocation_TextChanged.
    ''' </summary>
    Private Sub btnDataBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDataBrowse.Click

        Try
            Dim dlgTemp As dlgBrowse
            dlgTemp = New dlgBrowse
            dlgTemp.ShowFiles = False
            dlgTemp.SelectedServerName = Me.ServerName
            dlgTemp.StartLocation = Trim(txtDataLocation.Text)
            dlgTemp.ShowDialog(Me)

            If dlgTemp.Cancelled = False Then
                txtDataLocation.Text = dlgTemp.SelectedPath
            End If
            dlgTemp.Dispose()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors btnDataBrowse_Click for the log folder.
    ''' </summary>
    Private Sub btnLogBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogBrowse.Click
        Try
            Dim dlgTemp As dlgBrowse
            dlgTemp = New dlgBrowse
            dlgTemp.ShowFiles = False
            dlgTemp.SelectedServerName = Me.ServerName
            dlgTemp.StartLocation = Trim(txtLogLocation.Text)
            dlgTemp.ShowDialog(Me)

            If dlgTemp.Cancelled = False Then
                txtLogLocation.Text = dlgTemp.SelectedPath
            End If
            dlgTemp.Dispose()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub

#End Region

#End Region

#Region "   Public methods"
    Sub New(ByVal strServerName As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Turns off, for all controls in the process, the exception WinForms raises when a control
        ' is used from a thread other than the one that created it.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        m_strServerName = strServerName
        ' SubTitle comes from the base form; it shows the target server.
        SubTitle = "Create A New Database On : " & m_strServerName
    End Sub

    ''' <summary>
    ''' The form is shown before LoadValues, so it is already visible while the server is queried
    ''' for locations and collations.
    ''' </summary>
    Private Sub dlgNewDatabase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Show()
            LoadValues()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' CreateNewDB runs as a single action of a DynamicActionForm, which is shown modeless and
    ''' owned by this dialog, with a Nothing parameter. This dialog stays open until CreateNewDB
    ''' closes it.
    ''' </summary>
    Protected Overrides Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            Dim aryTemp As DynamicActionMethodCollection
            aryTemp = New DynamicActionMethodCollection("Creating a new Database", "Create a new database on server", My.Resources.Resource_Reports.ResourceManager.GetObject("server_add"))
            aryTemp.AddAction("Creating new Database", AddressOf CreateNewDB, False, Nothing)
            Dim dlgTemp As New DynamicActionForm(aryTemp)
            dlgTemp.Show(Me)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub
#End Region

#Region "   Private methods"
    ''' <summary>
    ''' Each validation failure is thrown as an Exception with a user-facing message, and the outer
    ''' Catch hands it to ActivityLogger. A failure therefore leaves the form open and Cancelled
    ''' True.
    ''' </summary>
    Private Sub CreateNewDB(ByVal objParam As Object)
        Dim strInitialData As String
        Dim strInitialLog As String
        Dim strDataMaxSize As String
        Dim strLogMaxSize As String
        Dim strDataGrowth As String
        Dim strLogGrowth As String
        Dim strCollation As String

        Try
            If Trim(txtDatabaseName.Text) = "" Then
                Throw New Exception("Please supply a valid database name")
            End If
            ' The duplicate check uses the trimmed name against the server's Databases keys, the
            ' same trimmed form later passed to NewEmptyDatabase.
            If Servers(ServerName).Databases.ContainsKey(Trim(Me.txtDatabaseName.Text)) = True Then
                Throw New Exception("The database " & Trim(txtDatabaseName.Text) & " already exists on server " & ServerName & "," & vbCrLf & "Please supply a new database name")
            End If

            If Trim(txtDataLocation.Text) = "" Then
                Throw New Exception("Please supply a valid location for the database's DATA file")
            End If

            If Trim(txtLogLocation.Text) = "" Then
                Throw New Exception("Please supply a valid location for the database's LOG file")
            End If

            ' Empty strings mean "not specified" for NewEmptyDatabase; only checked options
            ' overwrite them below.
            strInitialData = ""
            strInitialLog = ""
            strDataMaxSize = ""
            strLogMaxSize = ""
            strDataGrowth = ""
            strLogGrowth = ""
            strCollation = ""

            ' Initial sizes are sent only when their checkbox is ticked, as the plain decimal text
            ' of the numeric box (for example 50 becomes "50").
            If chkInitialData.Checked = True Then
                strInitialData = numInitialData.Value.ToString
            End If

            If chkInitialLog.Checked = True Then
                strInitialLog = numInitialLog.Value.ToString
            End If

            ' With auto-grow on and Mb chosen, a value of 10 gives "10MB"; with Percent chosen it
            ' gives "10%". The max size stays "" when Unrestricted is checked. With auto-grow off,
            ' both become "0".
            If chkDataAutoGrow.Checked = True Then
                If radDataMaxRestrict.Checked Then
                    strDataMaxSize = numDataMaxRestrict.Value.ToString
                End If
                If radDataGrowthMb.Checked Then
                    strDataGrowth = numDataGrowthMb.Value.ToString & "MB"
                End If
                If radDataGrowthPercent.Checked = True Then
                    strDataGrowth = numDataGrowthPercent.Value.ToString & "%"
                End If
            Else
                strDataMaxSize = "0"
                strDataGrowth = "0"
            End If

            ' Same encoding as the data file: for example 25 percent gives "25%", and auto-grow
            ' off gives "0" for both growth and max size.
            If chkLogAutoGrow.Checked = True Then
                If radLogMaxRestrict.Checked Then
                    strLogMaxSize = numLogMaxRestrict.Value.ToString
                End If
                If radLogGrowthMb.Checked Then
                    strLogGrowth = numLogGrowthMb.Value.ToString & "MB"
                End If
                If radLogGrowthPercent.Checked Then
                    strLogGrowth = numLogGrowthPercent.Value.ToString & "%"
                End If
            Else
                strLogMaxSize = "0"
                strLogGrowth = "0"
            End If

            ' Any real collation name is passed through as shown in the combo; the sentinel leaves
            ' strCollation empty.
            If cmbCollation.SelectedItem <> c_strServerCollation Then
                strCollation = cmbCollation.SelectedItem
            End If

            ' All paths and the name are trimmed here. Growth and size strings are passed exactly
            ' as built above.
            Servers(ServerName).NewEmptyDatabase(Trim(txtDatabaseName.Text), Trim(txtDataLocation.Text), Trim(txtLogLocation.Text), strInitialData, strInitialLog, strDataMaxSize, strLogMaxSize, strDataGrowth, strLogGrowth, strCollation)

            ' Refresh errors are swallowed so that a database that was already created still marks
            ' the dialog as completed and closes it.
            Try
                GlobalTreeServer.TreeServerRefreshSpecific(ServerName)
            Catch ex As Exception
            End Try

            ' Cleared only after NewEmptyDatabase returns, so Cancelled False means the create
            ' call completed without an exception.
            m_bolCancelled = False
            Close()

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True)
        End Try
    End Sub
#End Region

  ''' <summary>
  ''' Keeps the numeric box editable only while its value will actually be sent by CreateNewDB.
  ''' </summary>
  Private Sub chkInitialData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInitialData.CheckedChanged
      numInitialData.Enabled = chkInitialData.Checked
  End Sub

  ''' <summary>
  ''' Same as chkInitialData_CheckedChanged, for the log file's initial size.
  ''' </summary>
  Private Sub chkInitialLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInitialLog.CheckedChanged
      numInitialLog.Enabled = chkInitialLog.Checked

  End Sub
End Class
