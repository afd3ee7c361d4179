' Handles the server tree's events and fills its summary panel. Double-clicks and key presses are
' passed on as this control's own events, and F5 refreshes the server behind each selected server
' or database node. Expanding a database node rebuilds its children from that database's schema.
' Selecting a node while the summary panel toggle is checked starts a thread that only marshals
' LoadPanelValues back onto the control's thread. There the panel is resized and filled according
' to how many items are selected and the type of the first one. LoadServerValues writes the server
' summary as formatted runs into a rich text box, and most errors are logged or shown as panel
' text instead of propagating.
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base
Imports System.ServiceProcess
Imports BelvoNor.Pro.Console.TreeSelection
Imports System.Threading

Partial Public Class usrTreeServer
    Inherits System.Windows.Forms.UserControl

#Region "Events"

    ''' <summary>
    ''' Passes the double-click on unchanged, so the sender the host sees is the inner tree, not
    ''' this control.
    ''' </summary>
    Private Sub treeServer_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles usrTree.DoubleClick
        RaiseEvent TreeDoubleClick(sender, e)
    End Sub

    ''' <summary>
    ''' The single Object parameter gives this overload the shape of a timer or thread-pool
    ''' callback; the state is ignored and the work goes to the parameterless overload.
    ''' </summary>
    Public Sub RefreshTree(ByVal state As Object)
        RefreshTree()
    End Sub
    Public Sub RefreshTree()
        Try
            ' Any failure while refreshing the server collection is logged with this class and
            ' method name and is not rethrown, so the caller never sees it.
            Me.TreeServerCollection.RefreshServers()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub treeServer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles usrTree.KeyDown
        Try
            ' Only F5 does any work. Each selected server or database item refreshes its own
            ' server by name, so selecting two databases on the same server refreshes that server
            ' twice; group and table items are ignored.
            If e.KeyCode = Keys.F5 Then
                For Each item As TreeSelection In SelectedItems
                    Select Case item.SelectionType
                        Case TreeSelection.TreeSelectionTypeEnum.Server, TreeSelection.TreeSelectionTypeEnum.Database
                            TreeServerRefreshSpecific(item.ServerName)
                    End Select
                Next
            End If
        Catch
        Finally
            ' The Finally raises TreeKeyDown for every key, even when a refresh throws; the empty
            ' Catch discards that exception.
            RaiseEvent TreeKeyDown(sender, e)
        End Try
    End Sub

#End Region

    Private Sub usrTree_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles usrTree.AfterExpand
        Try
            ' Level 2 nodes are database nodes whose parent caption is the server name, as the
            ' lookup below relies on; other levels are left to the tree's default expand.
            If e.Node.Level = 2 Then
                Dim tnodTemp As TreeNode = Nothing
                ' The system tables folder is built before the loop so SYSTEM items can go into it
                ' while tables and views go straight under the database node; it is always the
                ' first child added.
                Dim tnodSystemTables As New TreeNode
                With tnodSystemTables
                    .ImageKey = "Folder"
                    .SelectedImageKey = "Folder"
                    .Text = "_System Tables"
                    ' Each node gets a new regular-style Font from the tree's family and size, so
                    ' captions are never bold or underlined whatever style the tree's own font
                    ' has.
                    .NodeFont = New Font(usrTree.Font.FontFamily, usrTree.Font.Size, FontStyle.Regular)
                End With

                ' Clearing first drops the children of the previous expand; without it each expand
                ' would append a second copy of every table.
                e.Node.Nodes.Clear()

                e.Node.Nodes.Add(tnodSystemTables)
                ' Server and database are looked up by node caption, so captions must equal the
                ' keys used by Servers and Databases.
                For Each objTableItem As DatabaseSchemaItem In (Servers.Item(e.Node.Parent.Text).Databases.Item(e.Node.Text)).Schema
                    tnodTemp = New TreeNode
                    tnodTemp.Text = objTableItem.TABLE_SCHEMA
                    tnodTemp.NodeFont = New Font(usrTree.Font.FontFamily, usrTree.Font.Size, FontStyle.Regular)
                    ' Builds a schema-qualified caption: schema "dbo" and name "Orders" give
                    ' "dbo.Orders", while an empty schema gives just "Orders".
                    If tnodTemp.Text <> "" Then tnodTemp.Text &= "."
                    tnodTemp.Text &= objTableItem.TABLE_NAME
                    ' An item whose table type is not TABLE, VIEW or SYSTEM matches no case, so
                    ' its node is built but never added.
                    Select Case objTableItem.TABLE_TYPE
                        Case DatabaseSchemaItem.TableTypeEnum.TABLE
                            tnodTemp.ImageKey = "Table"
                            tnodTemp.SelectedImageKey = "Table"
                            e.Node.Nodes.Add(tnodTemp)
                        Case DatabaseSchemaItem.TableTypeEnum.VIEW
                            tnodTemp.ImageKey = "View"
                            tnodTemp.SelectedImageKey = "View"
                            e.Node.Nodes.Add(tnodTemp)
                        Case DatabaseSchemaItem.TableTypeEnum.SYSTEM
                            tnodTemp.ImageKey = "SystemTable"
                            tnodTemp.SelectedImageKey = "SystemTable"
                            tnodSystemTables.Nodes.Add(tnodTemp)
                    End Select
                Next

                If e.Node.Nodes.Count = 0 Then
                    tnodTemp = New TreeNode("No tables/views...")
                    tnodTemp.NodeFont = New Font(usrTree.Font.FontFamily, usrTree.Font.Size, FontStyle.Regular)
                    tnodTemp.ForeColor = Color.Gray
                    tnodTemp.ImageKey = "Help"
                    tnodTemp.SelectedImageKey = "Help"
                    e.Node.Nodes.Add(tnodTemp)
                End If

            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    Private Sub UpdatePanel(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles usrTree.AfterSelect
        Try
            ' With the toggle unchecked nothing is loaded and the panel keeps whatever it showed
            ' before.
            If btnShowSummaryPanel.Checked = False Then Exit Sub

            'Update the summary panel
            If (Not m_trdPanelUpdate Is Nothing) Then
                ' Only one loader thread is referenced at a time: a previous one is aborted and
                ' the field cleared before the replacement is created.
                m_trdPanelUpdate.Abort()
                m_trdPanelUpdate = Nothing
            End If
            ' The new thread runs LoadPanelValues, which hands itself straight to the control's
            ' thread.
            m_trdPanelUpdate = New Threading.Thread(AddressOf LoadPanelValues)
            m_trdPanelUpdate.Start()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub LoadPanelValues()
        ' The panel belongs to the tree's thread: the loader thread hands the load to it.
        If Me.InvokeRequired Then
            Try
                ' Invoke is synchronous, so the loader thread waits here until the whole load has
                ' run on the control's thread and then leaves through the Return.
                Me.Invoke(New MethodInvoker(AddressOf LoadPanelValues))
            Catch ex As Exception
                ' The tree is gone (the program is closing).
            End Try
            Return
        End If
        Try
            ' The placeholder is written first; if the first item's type matches no case below, it
            ' stays as the panel text.
            txtSummary.Text = "Loading values..."
            ' No selection collapses the panel to height 0. One or more items set height 100 and
            ' dispatch on the first item's type only, passing the whole collection, so a mixed
            ' selection is summarised as if every item had that type.
            Select Case SelectedItems.Count
                Case 0
                    pnlSummary.Height = 0
                    PanelNoSelection()
                Case 1
                    Select Case SelectedItems(0).SelectionType
                        Case TreeSelection.TreeSelectionTypeEnum.Group
                            pnlSummary.Height = 100
                            LoadServerGroupValues(SelectedItems)
                        Case TreeSelection.TreeSelectionTypeEnum.Server
                            pnlSummary.Height = 100
                            LoadServerValues(SelectedItems)
                        Case TreeSelection.TreeSelectionTypeEnum.Database
                            pnlSummary.Height = 100
                            LoadDatabaseValues(SelectedItems)
                        Case TreeSelection.TreeSelectionTypeEnum.Table, TreeSelection.TreeSelectionTypeEnum.SystemTable
                            pnlSummary.Height = 100
                            LoadTableValues(SelectedItems)
                    End Select
                ' This branch repeats the single-item dispatch; the loaders tell one item from
                ' many by the collection's Count.
                Case Else
                    Select Case SelectedItems(0).SelectionType
                        Case TreeSelection.TreeSelectionTypeEnum.Group
                            pnlSummary.Height = 100
                            LoadServerGroupValues(SelectedItems)
                        Case TreeSelection.TreeSelectionTypeEnum.Server
                            pnlSummary.Height = 100
                            LoadServerValues(SelectedItems)
                        Case TreeSelection.TreeSelectionTypeEnum.Database
                            pnlSummary.Height = 100
                            LoadDatabaseValues(SelectedItems)
                        Case TreeSelection.TreeSelectionTypeEnum.Table, TreeSelection.TreeSelectionTypeEnum.SystemTable
                            pnlSummary.Height = 100
                            LoadTableValues(SelectedItems)
                    End Select
            End Select
        Catch ex As Exception
            ' Failures that the dispatched loaders do not catch themselves are logged, and the
            ' panel keeps whatever text it reached.
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub LoadServerValues(ByVal colSelectedItems As TreeSelectionCollection)
        Try
            Dim intTotalDatabases As Integer = 0
            Dim lngTotalSize As Long = 0

            ' Three layouts: a grey notice for an empty collection, a detailed report for one
            ' server, and totals for several.
            Select Case colSelectedItems.Count
                Case 0
                    txtSummary.Clear()
                    ' Every run follows one pattern: set SelectionFont and SelectionColor, then
                    ' assign SelectedText. With an empty selection at the caret, the text is
                    ' inserted there in that format and the caret moves past it, so the later &=
                    ' assignments append, since SelectedText is empty after each insert.
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Color.Gray
                    txtSummary.SelectedText = "No items selected"
                Case 1
                    ' Count and size are read before any output; a zero in either is shown below
                    ' as orange "Unknown" rather than as a real zero.
                    intTotalDatabases = Servers.Item(colSelectedItems(0).ServerName).Databases.Count
                    lngTotalSize = Servers.Item(colSelectedItems(0).ServerName).TotalDatabaseSize

                    ' Clearing empties the box so the runs below start at the beginning of an
                    ' empty text.
                    txtSummary.Clear()
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Color.Black
                    txtSummary.SelectedText = "SERVER: "
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Color.DarkGreen
                    txtSummary.SelectedText &= colSelectedItems(0).ServerName & vbCrLf

                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Color.Black
                    txtSummary.SelectedText &= "Version: "
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Color.Green
                    txtSummary.SelectedText &= Servers.Item(colSelectedItems(0).ServerName).Version.ToString
                    ' Red here affects only the service-pack run written next, since the version
                    ' number was already inserted in green. The test needs Version 2000 and a
                    ' numeric part after the last dot of ProductVersion below 760; for example
                    ' "8.00.194" gives 194, which turns it red. With no dot, LastIndexOf returns
                    ' -1 and the whole string is tested.
                    If (Servers.Item(colSelectedItems(0).ServerName).Version = 2000 AndAlso IsNumeric(Servers.Item(colSelectedItems(0).ServerName).ProductVersion.Substring(Servers.Item(colSelectedItems(0).ServerName).ProductVersion.LastIndexOf(".") + 1)) AndAlso CDbl(Servers.Item(colSelectedItems(0).ServerName).ProductVersion.Substring(Servers.Item(colSelectedItems(0).ServerName).ProductVersion.LastIndexOf(".") + 1)) < 760) Then
                        txtSummary.SelectionColor = System.Drawing.Color.Red
                    End If
                    txtSummary.SelectedText &= " (" & Servers.Item(colSelectedItems(0).ServerName).ServicePack.ToString & ")"
                    txtSummary.SelectedText &= vbCrLf

                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Color.Black
                    txtSummary.SelectedText &= "Databases on server: "
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    ' An empty database collection is reported as orange "Unknown".
                    If (intTotalDatabases = 0) Then
                        txtSummary.SelectionColor = Color.Orange
                        txtSummary.SelectedText &= "Unknown"
                    Else
                        txtSummary.SelectionColor = Color.Green
                        txtSummary.SelectedText &= intTotalDatabases.ToString
                    End If
                    txtSummary.SelectedText &= vbCrLf

                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Color.Black
                    txtSummary.SelectedText &= "Instance size: "
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    If (lngTotalSize = 0) Then
                        txtSummary.SelectionColor = Color.Orange
                        txtSummary.SelectedText &= "Unknown"
                    Else
                        txtSummary.SelectionColor = Color.Green
                        txtSummary.SelectedText &= EnterpriseModule.FormatBytes(lngTotalSize, True).ToString
                    End If
                    txtSummary.SelectedText &= vbCrLf

                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Color.Black
                    txtSummary.SelectedText &= "SQL Server: "
                    ' The service status is read in its own Try, so a status that cannot be read
                    ' shows as orange "Unknown (message)" and the rest of the summary still loads.
                    Try
                        Select Case Servers.Item(colSelectedItems(0).ServerName).Service.Status
                            Case ServiceControllerStatus.Running
                                txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                                txtSummary.SelectionColor = Color.Green
                                txtSummary.SelectedText &= "Running"
                            Case Else
                                txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                                txtSummary.SelectionColor = Color.Red
                                ' Any status other than Running, such as Stopped or Paused, is
                                ' written in red using the enum member's name.
                                txtSummary.SelectedText &= Servers.Item(colSelectedItems(0).ServerName).Service.Status.ToString
                        End Select
                    Catch ex As Exception
                        txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                        txtSummary.SelectionColor = Color.Orange
                        txtSummary.SelectedText &= "Unknown (" & ex.Message & ")"
                    End Try
                    txtSummary.SelectedText &= vbCrLf

                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Color.Black
                    txtSummary.SelectedText &= "SQL Server Agent: "
                    Try
                        ' The agent's service gets the same three outcomes as the server service
                        ' above: green Running, red status name, or orange Unknown with the error
                        ' message.
                        Select Case Servers.Item(colSelectedItems(0).ServerName).Agent.Service.Status
                            Case ServiceControllerStatus.Running
                                txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                                txtSummary.SelectionColor = Color.Green
                                txtSummary.SelectedText &= "Running"
                            Case Else
                                txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                                txtSummary.SelectionColor = Color.Red
                                txtSummary.SelectedText &= Servers.Item(colSelectedItems(0).ServerName).Agent.Service.Status.ToString
                        End Select
                    Catch ex As Exception
                        txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                        txtSummary.SelectionColor = Color.Orange
                        txtSummary.SelectedText &= "Unknown (" & ex.Message & ")"
                    End Try
                    txtSummary.SelectedText &= vbCrLf

                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Color.Black
                    txtSummary.SelectedText &= "AlneTro DLL: "
                    Try
                        ' The module's version string is stripped of dots, spaces and commas and
                        ' parsed as an integer, so "1.2.3" becomes 123, then compared with the
                        ' server's Extended.DllVersion. A lower server value is shown in red with
                        ' an upgrade note, and a string that does not parse throws into the Catch,
                        ' which prints its message in orange.
                        If (Servers.Item(colSelectedItems(0).ServerName).Extended.DllVersion < CInt(SQLManageModulePro.DllVersion.Replace(".", "").Replace(" ", "").Replace(",", ""))) Then
                            txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                            txtSummary.SelectionColor = Color.Red
                            ' The displayed version turns commas into dots and drops spaces, so
                            ' "1, 2, 3" shows as "1.2.3".
                            txtSummary.SelectedText &= Servers.Item(colSelectedItems(0).ServerName).Extended.Version.ToString.Replace(",", ".").Replace(" ", "")
                            txtSummary.SelectedText &= " (Upgrade needed)"
                        Else
                            txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                            txtSummary.SelectionColor = Color.Green
                            txtSummary.SelectedText &= Servers.Item(colSelectedItems(0).ServerName).Extended.Version.ToString.Replace(",", ".").Replace(" ", "")
                        End If

                    Catch ex As Exception
                        txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                        txtSummary.SelectionColor = Color.Orange
                        txtSummary.SelectedText &= ex.Message
                    End Try
                    txtSummary.SelectedText &= vbCrLf

                Case Else
                    ' Totals across the selection; a server whose lookup throws is skipped
                    ' silently, so its databases and size are missing, and if every lookup fails
                    ' both totals read "Unknown".
                    For Each objSelectedItem As TreeSelection In colSelectedItems
                        Try
                            intTotalDatabases += Servers.Item(objSelectedItem.ServerName).Databases.Count
                            lngTotalSize += Servers.Item(objSelectedItem.ServerName).TotalDatabaseSize
                        Catch ex As Exception

                        End Try
                    Next

                    txtSummary.Clear()
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Color.Black
                    txtSummary.SelectedText = "SERVERS: "
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Color.DarkGreen
                    txtSummary.SelectedText &= "MULTIPLE"
                    txtSummary.SelectedText &= vbCrLf

                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Color.Black
                    txtSummary.SelectedText &= "Selected servers: "
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Color.Green
                    ' This counts the selected items, including any whose lookup failed while the
                    ' totals were summed.
                    txtSummary.SelectedText &= colSelectedItems.Count.ToString
                    txtSummary.SelectedText &= vbCrLf

                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Color.Black
                    txtSummary.SelectedText &= "Number of databases: "
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    If (intTotalDatabases = 0) Then
                        txtSummary.SelectionColor = Color.Orange
                        txtSummary.SelectedText &= "Unknown"
                    Else
                        txtSummary.SelectionColor = Color.Green
                        txtSummary.SelectedText &= intTotalDatabases.ToString
                    End If
                    txtSummary.SelectedText &= vbCrLf

                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtSummary.SelectionColor = Color.Black
                    txtSummary.SelectedText &= "Instances size: "
                    txtSummary.SelectionFont = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    If (lngTotalSize = 0) Then
                        txtSummary.SelectionColor = Color.Orange
                        txtSummary.SelectedText = "Unknown"
                    Else
                        txtSummary.SelectionColor = Color.Green
                        txtSummary.SelectedText &= EnterpriseModule.FormatBytes(lngTotalSize, True).ToString
                    End If
                    txtSummary.SelectedText &= vbCrLf
            End Select
        Catch ex As Exception
            ' An error outside the inner Try blocks replaces all partial output with a single
            ' failure line that carries the exception message.
            txtSummary.Text = "Failed to load values (" & ex.Message & ")"
        End Try

    End Sub

End Class
