' Lists every database, on the servers picked in the tree or grouped under a picked group, that
' has no rule attachments in categories 0 to 4. The Load handler and the Refresh button both call
' PopulateAttachList, which rebuilds the list and passes each match to AddItem. While a load runs,
' a background thread posts label updates to the dialog's thread every 500 ms. m_bolRefreshing
' guards against re-entry and also keeps that thread looping. The thread is aborted when the load
' ends and when the dialog closes.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing
Imports System.Reflection
Imports System.Drawing.Drawing2D
Imports System.Threading

Imports BelvoNor
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base

Public Class ezmsViewNoneAttachedDB
    Inherits ezmsPopupDialogClose


#Region " Class Member Declarations "
    ''' <summary>
    ''' Shading for the next row, which swaps between White and WhiteSmoke whenever the
    ''' server/database pair changes. For example, ("A","db1") then ("A","db2") gives White and then
    ''' WhiteSmoke.
    ''' </summary>
    Private m_clrItemBg As Color = Color.White
    ' Used to store the last added item's server name and database name
    Private m_strLastServer As String
    Private m_strLastDatabase As String

    ''' <summary>
    ''' Selections passed to the constructor, read only when the list is built.
    ''' </summary>
    Private m_colSelectedItems As TreeSelectionCollection

    ''' <summary>
    ''' True only while PopulateAttachList runs. It blocks re-entry and keeps StartTimer looping.
    ''' </summary>
    Private m_bolRefreshing As Boolean = False
    ''' <summary>
    ''' The thread running StartTimer. It is aborted and cleared before each load, after each load
    ''' and on closing.
    ''' </summary>
    Private m_trdLoading As Thread
#End Region

#Region " Class Property Procedures "

    Private ReadOnly Property SelectedItems() As TreeSelectionCollection
        Get
            Return m_colSelectedItems
        End Get
    End Property
#End Region

    Private m_bolInitializing As Boolean = True

    ' =======================================================================================================
    Public Sub New(ByVal colSelectedItems As TreeSelectionCollection)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' A change of value here raises chkTopMost_CheckedChanged, which keeps TopMost in step
        ' with the box.
        chkTopMost.Checked = False
        m_colSelectedItems = colSelectedItems
        m_bolInitializing = False
    End Sub
    ' =======================================================================================================

    ' =======================================================================================================
    Private Sub AddItem(ByVal strServerName As String, ByVal strDatabaseName As String)
        Try
            ' If this is the first time, set the variable to be use for future comparison
            If m_strLastServer = "" Then
                m_strLastServer = strServerName
            End If
            If m_strLastDatabase = "" Then
                m_strLastDatabase = strDatabaseName
            End If

            ' Any difference in either name counts as a new pair and flips the shading.
            If m_strLastServer <> strServerName Or m_strLastDatabase <> strDatabaseName Then
                m_strLastServer = strServerName
                m_strLastDatabase = strDatabaseName

                If m_clrItemBg = Color.White Then
                    m_clrItemBg = Color.WhiteSmoke
                Else
                    m_clrItemBg = Color.White
                End If
            End If

            ' A new item already holds the item text as its first sub-item, left empty here, so
            ' server and database fill the second and third columns.
            Dim objNewItemView As New ListViewItem

            objNewItemView.SubItems.Add(strServerName)
            objNewItemView.SubItems.Add(strDatabaseName)
            objNewItemView.BackColor = m_clrItemBg

            lstAttachedDB.Items.Add(objNewItemView)

        Catch err As Exception
            ActivityLogger.Exception(err, Me.GetType.Name, MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    ' =======================================================================================================

    ' =======================================================================================================
    Private Sub PopulateAttachList()
        ' A click during a load returns at once instead of starting a second one.
        If m_bolRefreshing = True Then Return

        Try
            ' Must be set before the thread starts, or StartTimer's loop would end immediately.
            m_bolRefreshing = True

            If Not m_trdLoading Is Nothing Then
                m_trdLoading.Abort()
                m_trdLoading = Nothing
            End If

            ' The shading and label are reset so each refresh starts with a White row.
            lblLoading.Text = ""
            m_strLastServer = ""
            m_strLastDatabase = ""
            m_clrItemBg = Color.White
            btnRefresh.Enabled = False
            m_trdLoading = New Threading.Thread(AddressOf StartTimer)
            m_trdLoading.Start()

            lstAttachedDB.Items.Clear()

            Dim intRuleCategory As Integer = 0
            Dim bolDatabaseIsAttached As Boolean = False

            ' Store the unique server names
            Dim colUniqueServers As New Microsoft.VisualBasic.Collection

            ' Go through the entire list of selected item to determine
            ' 1) Servers
            ' 2) Groups
            Dim objSelection As TreeSelection
            ' Server names are used as Collection keys, so the Contains check is required. Without
            ' it, a server picked directly and also through its group would raise a duplicate-key
            ' error.
            For Each objSelection In SelectedItems
                Select Case objSelection.SelectionType
                    Case TreeSelection.TreeSelectionTypeEnum.Server
                        If colUniqueServers.Contains(objSelection.ServerName) = False Then
                            colUniqueServers.Add(objSelection.ServerName, objSelection.ServerName)
                        End If

                    Case TreeSelection.TreeSelectionTypeEnum.Group
                        ' Each server under the group is taken from the tree node's text.
                        For Each objNode As TreeNode In GlobalTreeServer(objSelection.GroupName)
                            If colUniqueServers.Contains(objNode.Text) = False Then
                                colUniqueServers.Add(objNode.Text, objNode.Text)
                            End If
                        Next
                End Select
            Next

            Dim strServerName As String

            For Each strServerName In colUniqueServers
                Dim objDatabase As Database

                ' Errors are caught per server, so a failure on one server is logged and the rest
                ' are still listed.
                Try
                    For Each objDatabase In Servers(strServerName).Databases.Values

                        bolDatabaseIsAttached = False
                        intRuleCategory = 0

                        ' The body runs before the test, so categories 0, 1, 2, 3 and 4 are each
                        ' checked with no early exit. For example, counts of 0,0,3,0,0 mark the
                        ' database as attached, and it is left out.
                        Do
                            If objDatabase.RuleAttachment(intRuleCategory).Count > 0 Then
                                bolDatabaseIsAttached = True
                            End If

                            intRuleCategory = intRuleCategory + 1
                        Loop While intRuleCategory <= 4

                        If bolDatabaseIsAttached = False Then
                            AddItem(strServerName.ToString(), objDatabase.Name.ToString())
                        End If
                    Next

                Catch err As Exception
                    ActivityLogger.Exception(err, Me.GetType.Name, MethodBase.GetCurrentMethod.Name)
                End Try
            Next

        Catch err As Exception
            ActivityLogger.Exception(err, Me.GetType.Name, MethodBase.GetCurrentMethod.Name)
        Finally
            ' Clearing the flag first lets StartTimer leave its loop; the abort then stops it if
            ' it is still running.
            m_bolRefreshing = False

            If Not m_trdLoading Is Nothing Then
                m_trdLoading.Abort()
                m_trdLoading = Nothing
            End If

            ' Set in Finally, so the completed text and the enabled button appear even when an
            ' error was logged.
            lblLoading.Text = "Loading database list... COMPLETED"
            btnRefresh.Enabled = True
        End Try
    End Sub
    ' =======================================================================================================

    Private Sub ezmsViewNoneAttachedDB_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Clearing the flag makes any queued IndicateTimer call do nothing. Errors are
            ' swallowed so closing is never blocked.
            m_bolRefreshing = False
            If Not m_trdLoading Is Nothing Then
                m_trdLoading.Abort()
                m_trdLoading = Nothing
            End If
        Catch err As Exception

        End Try
    End Sub

    ' =======================================================================================================
    Private Sub ezmsViewNoneAttachedDB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The dialog is shown before loading, so the window is visible while the list fills.
            Me.Show()
            PopulateAttachList()
        Catch err As Exception
            ActivityLogger.Exception(err, Me.GetType.Name, MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    ' =======================================================================================================

    ' =======================================================================================================
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            PopulateAttachList()
        Catch err As Exception
            ActivityLogger.Exception(err, Me.GetType.Name, MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub
    ' =======================================================================================================

    ' =======================================================================================================
    Private Sub StartTimer()
        Try
            ' Toggles the progress text every 500 ms until the refresh flag is cleared, on the
            ' dialog's own thread.
            While m_bolRefreshing = True
                ' BeginInvoke queues IndicateTimer on the dialog's thread without waiting, because
                ' the label must only be touched on that thread.
                Me.BeginInvoke(New MethodInvoker(AddressOf IndicateTimer))
                Threading.Thread.Sleep(500)
            End While
        Catch err As Exception
        End Try
    End Sub
    ' =======================================================================================================

    ' =======================================================================================================
    Private Sub IndicateTimer()
        Try
            ' Any other text, such as an empty label, switches to the short form. A tick that
            ' arrives after the load has finished leaves the completed message.
            If Not m_bolRefreshing Then Exit Sub
            If lblLoading.Text = "Loading database list..." Then
                lblLoading.Text = "Loading database list... please wait..."
            Else
                lblLoading.Text = "Loading database list..."
            End If
        Catch err As Exception
        End Try
    End Sub
    ' =======================================================================================================

    ' =======================================================================================================
    Private Sub chkTopMost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTopMost.CheckedChanged
        ' Keeps the dialog above other windows only while the box is checked.
        Me.TopMost = Me.chkTopMost.Checked
    End Sub
    ' =======================================================================================================
End Class
