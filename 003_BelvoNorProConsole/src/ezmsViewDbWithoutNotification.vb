' Shows a dialog that lists each server and database pair in the current tree selection with no
' alert configured in any category. Loading the form and clicking Refresh both run
' PopulateAttachList. That method raises a refreshing flag, starts a helper thread that asks the
' dialog to animate a label, and walks the selection. For each database without alerts it calls
' AddItem, which shades rows by pair. A Finally block lowers the flag, stops the helper thread and
' restores the label and button; closing the form also stops the thread.
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base
Imports System.Reflection
Public Class ezmsViewDbWithoutNotification
    ''' <summary>
    ''' Row background for the current pair, switching between White and WhiteSmoke whenever the
    ''' server or database differs from the previous row.
    ''' </summary>
    Private m_clrItemBg As Color = Color.White
    ''' <summary>
    ''' Server and database of the last row added, used by AddItem to decide when to switch colour.
    ''' </summary>
    Private m_strLastServer As String
    Private m_strLastDatabase As String
    Private m_colSelectedItems As TreeSelectionCollection
    Private m_bolRefreshing As Boolean = False
    ''' <summary>
    ''' Helper thread running StartTimer while the list is being filled.
    ''' </summary>
    Private m_trdLoading As System.Threading.Thread
    Private m_bolInitializing As Boolean

#Region " Property "
    Private ReadOnly Property SelectedItems() As TreeSelectionCollection
        Get
            Return m_colSelectedItems
        End Get
    End Property
#End Region

#Region " Constructor "
    Public Sub New(ByVal colSelectedItems As TreeSelectionCollection)
        m_bolInitializing = True
        InitializeComponent()
        m_colSelectedItems = colSelectedItems
        ' Unchecking raises CheckedChanged only if the designer left the box checked; that handler
        ' then clears TopMost.
        chkTopMost.Checked = False
        m_bolInitializing = False

    End Sub
#End Region

#Region " Private Method "
    Private Sub AddItem(ByVal strServerName As String, ByVal strDatabaseName As String)
        Try
            ' In VB an unset string equals "", so the first row seeds the last pair and keeps the
            ' current colour. Each refresh clears these values.
            If m_strLastServer = "" Then m_strLastServer = strServerName
            If m_strLastDatabase = "" Then m_strLastDatabase = strDatabaseName
            ' Example: rows (A,db1), (A,db2), (B,db1) get White, WhiteSmoke, White. A pair
            ' repeated next to itself, such as a database reached through both a group and its
            ' server, keeps the same colour.
            If Not (m_strLastServer = strServerName) Or _
                Not (m_strLastDatabase = strDatabaseName) Then
                m_strLastServer = strServerName
                m_strLastDatabase = strDatabaseName
                If m_clrItemBg = Color.White Then
                    m_clrItemBg = Color.WhiteSmoke
                Else
                    m_clrItemBg = Color.White
                End If

            End If

            Dim item As New ListViewItem
            ' A new ListViewItem already holds its own text as the first column, so server and
            ' database fill the second and third columns.
            item.SubItems.Add(strServerName)
            item.SubItems.Add(strDatabaseName)
            item.BackColor = m_clrItemBg

            lstNoNotifiDB.Items.Add(item)

        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub PopulateAttachList()
        ' Re-entrancy guard: the flag stays set for the whole fill, so a second call made
        ' meanwhile returns at once.
        If m_bolRefreshing = True Then Exit Sub
        Try

            ' Must be set before the helper thread starts; otherwise StartTimer's loop would see
            ' False and end straight away.
            m_bolRefreshing = True
            If m_trdLoading IsNot Nothing Then
                m_trdLoading.Abort()
                m_trdLoading = Nothing
            End If
            lblLoading.Text = ""
            ' Resetting the last pair and colour makes the first row of every refresh start White.
            m_strLastServer = ""
            m_strLastDatabase = ""
            m_clrItemBg = Color.White
            btnRefresh.Enabled = False
            m_trdLoading = New System.Threading.Thread(AddressOf StartTimer)
            m_trdLoading.Start()
            lstNoNotifiDB.Items.Clear()
            Dim bolSkip As Boolean = False
            Dim colNoNotifiDB As New Collection
            'Loop Through Selected items
            For Each item As TreeSelection In SelectedItems
                Select Case item.SelectionType
                    Case TreeSelection.TreeSelectionTypeEnum.Group
                        'get each server
                        For Each s As TreeNode In GlobalTreeServer(item.GroupName)
                            For Each datab As Database In Servers(s.Text).Databases.Values
                                Dim bolCheck As Boolean = False
                                ' A database counts as notified once any category holds at least
                                ' one alert. The inner loop stops at the first alert and the outer
                                ' loop stops once the flag is set. A database with no categories,
                                ' or only empty ones, is listed.
                                For Each cat As AlertCfgCategory In datab.AlertCfg.Values
                                    If bolCheck = True Then Exit For
                                    For Each alrt As AlertCfg In cat.Alerts.Values
                                        bolCheck = True
                                        Exit For
                                    Next
                                Next
                                If Not bolCheck Then
                                    AddItem(s.Text, datab.Name)
                                End If
                            Next
                        Next
                    Case TreeSelection.TreeSelectionTypeEnum.Server
                        For Each datab As Database In Servers(item.ServerName).Databases.Values
                            Dim bolCheck As Boolean = False
                            For Each cat As AlertCfgCategory In datab.AlertCfg.Values
                                If bolCheck = True Then Exit For
                                For Each alrt As AlertCfg In cat.Alerts.Values
                                    bolCheck = True
                                    Exit For
                                Next
                            Next
                            If Not bolCheck Then
                                AddItem(item.ServerName, datab.Name)
                            End If
                        Next


                    Case TreeSelection.TreeSelectionTypeEnum.Database
                        Dim bolCheck As Boolean = False
                        ' A single database is looked up directly by server and database name. Any
                        ' exception here ends the walk, but rows already added stay in the list.
                        For Each cat As AlertCfgCategory In Servers(item.ServerName).Databases.Item(item.DatabaseName).AlertCfg.Values
                            If bolCheck = True Then Exit For
                            For Each alrt As AlertCfg In cat.Alerts.Values
                                bolCheck = True
                                Exit For
                            Next
                        Next
                        If Not bolCheck Then
                            AddItem(item.ServerName, item.DatabaseName)
                        End If
                End Select
            Next



        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod.Name)
        Finally
            ' Clearing the flag here ends StartTimer's loop. It also makes any IndicateTimer call
            ' still queued return without touching the label.
            m_bolRefreshing = False
            If m_trdLoading IsNot Nothing Then
                m_trdLoading.Abort()
                m_trdLoading = Nothing
            End If
            lblLoading.Text = "Loading database list... COMPLETED"
            btnRefresh.Enabled = True
        End Try
    End Sub
#End Region

#Region " Event Handler "
    Private Sub ezmsViewDbWithoutNotification_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            m_bolRefreshing = False
            ' Stops the indicator loop so it no longer posts label updates to the form once it
            ' closes.
            If m_trdLoading IsNot Nothing Then
                m_trdLoading.Abort()
                m_trdLoading = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ezmsViewDbWithoutNotification_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Shows the dialog before the list is filled, since filling runs on this same thread.
            Me.Show()
            PopulateAttachList()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try

            PopulateAttachList()
        Catch ex As Exception
            ActivityLogger.Exception(ex, Me.GetType.Name, MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub
    Private Sub StartTimer()
        Try
            ' Toggles the label every 300 ms until the refresh flag is cleared, on the dialog's own
            ' thread (under Mono a control touched from this one breaks the dialog).
            While m_bolRefreshing
                ' BeginInvoke queues the update without waiting, so each pass takes about 300 ms
                ' however busy the dialog is.
                Me.BeginInvoke(New MethodInvoker(AddressOf IndicateTimer))
                System.Threading.Thread.Sleep(300)
            End While
        Catch ex As Exception

        End Try

    End Sub

    Private Sub IndicateTimer()
        Try
            ' Starting from an empty or completed text, the first tick shows "Loading database
            ' list...". A tick that arrives after the load has finished leaves "COMPLETED".
            If Not m_bolRefreshing Then Exit Sub
            If lblLoading.Text = "Loading database list..." Then
                lblLoading.Text = "Loading database list... please wait..."
            Else
                lblLoading.Text = "Loading database list..."
            End If
        Catch ex As Exception

        End Try

    End Sub


#End Region

    Private Sub chkTopMost_CheckedChanged( _
    ByVal sender As Object, ByVal e As EventArgs) _
    Handles chkTopMost.CheckedChanged
        ' Mirrors the checkbox onto the form's always-on-top state.
        Me.TopMost = chkTopMost.Checked

    End Sub
End Class
