' Shows a dialog that lists each server's activation status and keys in a grid. The user can edit
' a server's activation key, export status and local keys to XML, or import activation keys from
' XML. On Load, LoadActivationDetails builds an empty four-column table bound to the grid and
' queues a background thread running LoadActivationAsync. That thread works out each row's status
' text and color and passes each row to AddServerActivationRow on the dialog's thread. The table
' m_tblServers and the thread m_trdLoadValues are shared by these steps, and the thread is aborted
' before a reload and when the form closes. Editing the last column writes the key back to the
' server and updates that row's status, while importing writes the keys and then rebuilds the
' whole grid.
Imports BelvoNor.Pro.Console.EnterpriseModule
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base
Imports System.Threading
Imports System.Xml

Public Class ezmsActivation

#Region "Declarations"
    ''' <summary>
    ''' Backing table for the grid, replaced by a new instance on every load. Its columns keep the
    ''' fixed order name, status, local key, activation key, which the grid events and the export
    ''' address by index 0 to 3.
    ''' </summary>
    Private m_tblServers As DataTable
    ''' <summary>
    ''' Servers to show; when Nothing, LoadActivationAsync lists every server in Servers.Servers
    ''' instead.
    ''' </summary>
    Private m_colSelectedItems As TreeSelectionCollection
    Private m_bolClosing As Boolean = False
    ''' <summary>
    ''' Thread running LoadActivationAsync; only the latest is kept, and an earlier one is aborted
    ''' before a new one is created.
    ''' </summary>
    Private m_trdLoadValues As Threading.Thread

    ''' <summary>
    ''' Matches AddServerActivationRow's signature so the worker thread can pass one row's values
    ''' through Invoke.
    ''' </summary>
    Private Delegate Sub AddServerActivationRowDelegate(ByVal strServerName As String, ByVal strActivationStatus As String, ByVal strLocalActivationKey As String, ByVal strActivationKey As String, ByVal clrRowBgColor As Color, ByVal intRowCounter As Integer)
#End Region

#Region "Properties"
    Private ReadOnly Property SelectedItems() As TreeSelectionCollection
        Get
            Return m_colSelectedItems
        End Get
    End Property
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Chains to the parameterless constructor first, so InitializeComponent runs before the
    ''' selection is stored.
    ''' </summary>
    Sub New(ByVal colSelectedItems As TreeSelectionCollection)
        Me.New()
        Me.m_colSelectedItems = colSelectedItems
    End Sub
    ''' <summary>
    ''' The cross-thread setting is a shared property of Control, so it turns off the cross-thread
    ''' access check for every control in the process; the worker still passes row adds through
    ''' Invoke.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
    End Sub
#End Region

#Region "Form Events"

    Private Sub ezmsActivation_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Aborts a loader that is still running so it stops posting rows to a closing form; any
        ' error raised by the abort is ignored.
        Try
            'kill background thread if running
            If m_trdLoadValues IsNot Nothing Then
                m_trdLoadValues.Abort()
                m_trdLoadValues = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ezmsActivation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Showing the form before the load starts keeps the dialog visible while the worker
            ' fills the grid.
            Show()
            LoadActivationDetails()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

#Region "Methods"
    Private Sub LoadActivationDetails()
        Try
            ' A fresh table on each call drops rows from an earlier load, so a reload after an
            ' import shows only current values.
            m_tblServers = New DataTable
            m_tblServers.Columns.Add("Server Name", GetType(String))
            m_tblServers.Columns.Add("Activation Status", GetType(String))
            m_tblServers.Columns.Add("Local Activation Key", GetType(String))
            m_tblServers.Columns.Add("Activation Key", GetType(String))
            dgActivation.DataSource = m_tblServers
            ' Only the Activation Key column (index 3) is editable, and edits there drive
            ' dgActivation_CellValueChanged.
            dgActivation.Columns(0).ReadOnly = True
            dgActivation.Columns(1).ReadOnly = True
            dgActivation.Columns(2).ReadOnly = True
            dgActivation.Columns(3).ReadOnly = False

            'kill background thread if running
            If m_trdLoadValues IsNot Nothing Then
                m_trdLoadValues.Abort()
                m_trdLoadValues = Nothing
            End If

            'load activation info using background thread
            m_trdLoadValues = New System.Threading.Thread(AddressOf LoadActivationAsync)
            ' Started from the dialog's queue: under Mono, Load can run before InvokeRequired knows the dialog's thread.
            Me.BeginInvoke(New MethodInvoker(AddressOf m_trdLoadValues.Start))
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ''' <summary>
    ''' Appends one row to the bound table and colors the grid row at intRowCounter, which must
    ''' equal the new row's position. Rows are added one at a time in order, so the counter kept by
    ''' LoadActivationAsync matches. Column widths are reset to each column's FillWeight on every
    ''' row. Errors are swallowed here, so the caller's counter still advances.
    ''' </summary>
    Private Sub AddServerActivationRow(ByVal strServerName As String, ByVal strActivationStatus As String, ByVal strLocalActivationKey As String, ByVal strActivationKey As String, ByVal clrRowBgColor As Color, ByVal intRowCounter As Integer)
        Try
            m_tblServers.Rows.Add(strServerName, strActivationStatus, strLocalActivationKey, strActivationKey)
            dgActivation.Rows(intRowCounter).DefaultCellStyle.BackColor = clrRowBgColor
            dgActivation.Columns(0).Width = CInt(dgActivation.Columns(0).FillWeight)
            dgActivation.Columns(1).Width = CInt(dgActivation.Columns(1).FillWeight)
            dgActivation.Columns(2).Width = CInt(dgActivation.Columns(2).FillWeight)
            dgActivation.Columns(3).Width = CInt(dgActivation.Columns(3).FillWeight)

        Catch ex As Exception

        End Try
    End Sub
    Private Sub LoadActivationAsync()
        Try
            ' Leaves before any work if an abort has already been requested for this thread.
            If System.Threading.Thread.CurrentThread.ThreadState = System.Threading.ThreadState.AbortRequested Then
                Exit Sub
            End If

            ' Shows the loading picture at the grid's location; picLoading.Visible is what
            ' btnExport_Click checks before warning about a partial list.
            If Me.InvokeRequired Then
                Invoke(New StartLoadingPicDelegate(AddressOf StartLoadingPic), dgActivation.Location, picLoading, False)
            Else
                StartLoadingPic(dgActivation.Location, picLoading, False)
            End If

            Dim intRow As Integer = 0
            ' Declared outside the loops, so a valid server whose Type matches none of the three
            ' cases gets an empty status and keeps the previous row's color.
            Dim clrServerBgColor As System.Drawing.Color

            ' With a selection, each selected item's server is looked up by name; otherwise every
            ' known server is listed.
            If SelectedItems IsNot Nothing Then
                For Each itmSelectedItem As TreeSelection In SelectedItems
                    ' The per-server Try lets one failing server be logged and skipped. intRow
                    ' only advances after an add completes, so the next server reuses the same
                    ' index.
                    Try
                        Dim strActivationDetails As String = ""

                        ' Valid EVALUATION gives "EVALUATION VERSION" on LightYellow, valid
                        ' REGISTRATION and NFR give their own text on MintCream, and any invalid
                        ' activation gives "DEMO VERSION" on MistyRose.
                        If Servers.Item(itmSelectedItem.ServerName).SQLManage.Activation.Valid = True Then
                            Select Case Servers.Item(itmSelectedItem.ServerName).SQLManage.Activation.Type
                                Case SQLManageActivation.ActivationTypeEnum.EVALUATION
                                    strActivationDetails = "EVALUATION VERSION"
                                    clrServerBgColor = Color.LightYellow
                                Case SQLManageActivation.ActivationTypeEnum.REGISTRATION
                                    strActivationDetails = "REGISTERED VERSION"
                                    clrServerBgColor = Color.MintCream
                                Case SQLManageActivation.ActivationTypeEnum.NFR
                                    strActivationDetails = "NFR VERSION (not for sale)"
                                    clrServerBgColor = Color.MintCream
                            End Select
                        Else
                            strActivationDetails = "DEMO VERSION"
                            clrServerBgColor = Color.MistyRose
                        End If

                        ' A non-empty message is appended in brackets; for example, a valid
                        ' evaluation with message "x" becomes "EVALUATION VERSION (x)".
                        If Servers.Item(itmSelectedItem.ServerName).SQLManage.Activation.Message <> "" Then
                            strActivationDetails += " (" & Servers.Item(itmSelectedItem.ServerName).SQLManage.Activation.Message & ")"
                        End If

                        ' Invoke waits until the dialog's thread has added the row, so rows arrive
                        ' in loop order and intRow stays aligned with the grid.
                        If Me.InvokeRequired Then
                            Invoke(New AddServerActivationRowDelegate(AddressOf AddServerActivationRow), Servers.Item(itmSelectedItem.ServerName).Name, strActivationDetails, Servers.Item(itmSelectedItem.ServerName).SQLManage.LocalActivation.LocalActivationKey, Servers.Item(itmSelectedItem.ServerName).SQLManage.ServerDetails.ActivationKey, clrServerBgColor, intRow)
                        Else
                            AddServerActivationRow(Servers.Item(itmSelectedItem.ServerName).Name, strActivationDetails, Servers.Item(itmSelectedItem.ServerName).SQLManage.LocalActivation.LocalActivationKey, Servers.Item(itmSelectedItem.ServerName).SQLManage.ServerDetails.ActivationKey, clrServerBgColor, intRow)
                        End If

                        intRow += 1
                    Catch ex As Exception
                        ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
                    End Try
                Next
            Else
                ' Applies the same status rules as the selection branch to each server in
                ' Servers.Servers.
                For Each svrServer As SQLServer In Servers.Servers.Values
                    Try
                        Dim strActivationDetails As String = ""

                        If svrServer.SQLManage.Activation.Valid = True Then
                            Select Case svrServer.SQLManage.Activation.Type
                                Case SQLManageActivation.ActivationTypeEnum.EVALUATION
                                    strActivationDetails = "EVALUATION VERSION"
                                    clrServerBgColor = Color.LightYellow
                                Case SQLManageActivation.ActivationTypeEnum.REGISTRATION
                                    strActivationDetails = "REGISTERED VERSION"
                                    clrServerBgColor = Color.MintCream
                                Case SQLManageActivation.ActivationTypeEnum.NFR
                                    strActivationDetails = "NFR VERSION (not for sale)"
                                    clrServerBgColor = Color.MintCream
                            End Select
                        Else
                            strActivationDetails = "DEMO VERSION"
                            clrServerBgColor = Color.MistyRose
                        End If
                        If svrServer.SQLManage.Activation.Message <> "" Then
                            strActivationDetails += " (" & svrServer.SQLManage.Activation.Message & ")"
                        End If

                        If Me.InvokeRequired Then
                            Invoke(New AddServerActivationRowDelegate(AddressOf AddServerActivationRow), svrServer.Name, strActivationDetails, svrServer.SQLManage.LocalActivation.LocalActivationKey, svrServer.SQLManage.ServerDetails.ActivationKey, clrServerBgColor, intRow)
                        Else
                            AddServerActivationRow(svrServer.Name, strActivationDetails, svrServer.SQLManage.LocalActivation.LocalActivationKey, svrServer.SQLManage.ServerDetails.ActivationKey, clrServerBgColor, intRow)
                        End If

                        intRow += 1
                    Catch ex As Exception
                        ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
                    End Try
                Next
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        Finally
            ' Runs whether the loop finishes, fails or exits early, so the loading picture is
            ' hidden; errors while hiding it are ignored.
            Try
                If Me.InvokeRequired Then
                    Invoke(New StopLoadingPicDelegate(AddressOf EnterpriseModule.StopLoadingPic), picLoading)
                Else
                    StopLoadingPic(picLoading)
                End If
            Catch ex As Exception

            End Try

        End Try
    End Sub
#End Region

#Region "Activation Grid Events"
    ''' <summary>
    ''' Acts only on edits to the Activation Key column (index 3); the server is found by the name
    ''' in column 0 of the same row.
    ''' </summary>
    Private Sub dgActivation_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgActivation.CellValueChanged
        Try
            If e.ColumnIndex = 3 Then
                ' The new key is stored on the server before its Activation values are read back
                ' below.
                Servers(dgActivation.Item(0, e.RowIndex).Value.ToString).SQLManage.ServerDetails.ActivationKey = dgActivation.Item(e.ColumnIndex, e.RowIndex).Value.ToString

                Dim strActivationDetails As String = ""
                Dim clrServerBgColor As System.Drawing.Color
                ' Works out status text and color by the same rules as LoadActivationAsync, then
                ' writes them to column 1 and the row's back color. A valid Type matching no case
                ' leaves the text empty and the color at its default.
                If Servers(dgActivation.Item(0, e.RowIndex).Value.ToString).SQLManage.Activation.Valid = True Then
                    Select Case Servers(dgActivation.Item(0, e.RowIndex).Value.ToString).SQLManage.Activation.Type
                        Case SQLManageActivation.ActivationTypeEnum.EVALUATION
                            strActivationDetails = "EVALUATION VERSION"
                            clrServerBgColor = Color.LightYellow
                        Case SQLManageActivation.ActivationTypeEnum.REGISTRATION
                            strActivationDetails = "REGISTERED VERSION"
                            clrServerBgColor = Color.MintCream
                        Case SQLManageActivation.ActivationTypeEnum.NFR
                            strActivationDetails = "NFR VERSION (not for sale)"
                            clrServerBgColor = Color.MintCream
                    End Select
                Else
                    strActivationDetails = "DEMO VERSION"
                    clrServerBgColor = Color.MistyRose
                End If
                If Servers(dgActivation.Item(0, e.RowIndex).Value.ToString).SQLManage.Activation.Message <> "" Then
                    strActivationDetails += " (" & Servers(dgActivation.Item(0, e.RowIndex).Value.ToString).SQLManage.Activation.Message & ")"
                End If

                dgActivation.Item(1, e.RowIndex).Value = strActivationDetails
                dgActivation.Rows(e.RowIndex).DefaultCellStyle.BackColor = clrServerBgColor
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Try
            ' A visible loading picture means the worker is still adding rows, so the user is
            ' asked before a possibly partial list is exported.
            If picLoading.Visible = True Then
                Dim dlgResult As DialogResult = MsgBox("BelvoNor Pro is still loading the server list, if you continue now you might receive a partial server list." & vbNewLine & "Continue anyway?", MsgBoxStyle.YesNo)
                If dlgResult = DialogResult.No Then
                    Exit Sub
                End If
            End If

            Dim sfdActivation As New SaveFileDialog
            ' The default file name joins "LocalActivation_", the repository company name, "_" and
            ' the value TranslateDateToInteger returns for the current time.
            sfdActivation.FileName = "LocalActivation_" & Servers.SqlManageServer.SQLManage.RepositoryDetails.CompanyName & "_" & TranslateDateToInteger(Now).ToString
            sfdActivation.DefaultExt = "xml"
            sfdActivation.Filter = "XML Files (*.xml)|*.xml"
            Dim dlgResult1 As DialogResult = sfdActivation.ShowDialog(Me)
            If dlgResult1 = Windows.Forms.DialogResult.OK Then
                ' Passing Nothing as the encoding makes XmlTextWriter write UTF-8.
                Dim xmlActivation As New XmlTextWriter(sfdActivation.FileName, Nothing)
                xmlActivation.Formatting = Formatting.Indented
                xmlActivation.WriteStartDocument()

                ' Writes one Server element per grid row, holding the trimmed ServerName, Status
                ' and LocalKey; the Activation Key column is not exported. This layout differs
                ' from the LicenseKeys/Keys/Key path that LoadActivationKeys reads, so importing
                ' an exported file matches no keys. A cell with no value throws in ToString, and
                ' that error is logged.
                xmlActivation.WriteStartElement("SQLManageActivation")

                For Each drRow As DataGridViewRow In dgActivation.Rows
                    xmlActivation.WriteStartElement("Server")

                    xmlActivation.WriteStartElement("ServerName")
                    xmlActivation.WriteString(Trim(drRow.Cells(0).Value.ToString))
                    xmlActivation.WriteEndElement()

                    xmlActivation.WriteStartElement("Status")
                    xmlActivation.WriteString(Trim(drRow.Cells(1).Value.ToString))
                    xmlActivation.WriteEndElement()

                    xmlActivation.WriteStartElement("LocalKey")
                    xmlActivation.WriteString(Trim(drRow.Cells(2).Value.ToString))
                    xmlActivation.WriteEndElement()

                    xmlActivation.WriteEndElement()
                Next

                xmlActivation.WriteEndDocument()
                xmlActivation.Close()

                MsgBox("Local Activation details SUCCESSFULLY exported to file" & vbNewLine & "(" & sfdActivation.FileName & ")", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the form as closing before the base close handler runs.
    ''' </summary>
    Protected Overrides Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_bolClosing = True
        MyBase.BtnClose_Click(sender, e)
    End Sub

    Private Sub btnImportActivation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportActivation.Click
        Try
            Dim ofdActivation As New OpenFileDialog
            ofdActivation.DefaultExt = "xml"
            ofdActivation.Filter = "XML Files (*.xml)|*.xml"
            Dim dlgResult As DialogResult = ofdActivation.ShowDialog(Me)
            ' A cancelled dialog leaves FileName empty, so nothing is imported. Otherwise the keys
            ' are applied first and the grid is then rebuilt to show the new statuses.
            If ofdActivation.FileName <> "" Then
                'load activation keys
                LoadActivationKeys(ofdActivation.FileName)

                'reload activation grid
                LoadActivationDetails()
            End If
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    Private Sub LoadActivationKeys(ByVal strFileName As String)
        Try
            Dim xmlDoc As New XmlDocument
            ' With no resolver set, loading does not fetch external DTDs or entities.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(strFileName)

            Dim xmlActivation As XmlNodeList = Nothing

            If xmlDoc IsNot Nothing Then
                ' Keys come from Key elements under LicenseKeys/Keys at any depth in the document.
                Dim LicenseKeyNodes As XmlNodeList = xmlDoc.SelectNodes("//LicenseKeys/Keys/Key")
                For Each svrServer As SQLServer In Servers.Servers.Values
                    For Each LicenseKeyNode As XmlElement In LicenseKeyNodes
                        ' A Key counts only if it has ServerName, LocalKey and ActivationKey
                        ' children; the LocalKey content itself is not used.
                        If LicenseKeyNode("ServerName") IsNot Nothing And LicenseKeyNode("LocalKey") IsNot Nothing And LicenseKeyNode("ActivationKey") IsNot Nothing Then
                            ' Every server is checked against every Key by name, so if several
                            ' Keys name the same server, the last one in document order wins.
                            If svrServer.Name.ToString = LicenseKeyNode("ServerName").InnerText Then
                                Servers.Item(svrServer.Name).SQLManage.ServerDetails.ActivationKey = LicenseKeyNode("ActivationKey").InnerText
                            End If
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            ' A file that fails to load or parse is logged, and no keys are changed.
            ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
#End Region

End Class
