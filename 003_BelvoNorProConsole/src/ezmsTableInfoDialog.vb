' Shows one server's database tables and views, with system tables only when the checkbox is
' ticked, each with row count, size, filegroup, type, schema and creation date. Load shows the
' form, clears m_bolLoading and calls LoadValues. LoadValues starts a loader thread through
' BeginInvoke, and LoadValuesAsync invokes itself back onto the dialog's thread to fill the list
' there. The fill loop checks m_bolClosing, which FormClosing and the Close button set, and stops
' at the next item. Ticking the checkbox after the first load repeats the whole load, and column
' clicks re-sort the list.
Imports System.Threading
Imports System.ComponentModel
Imports BelvoNor.Engine.Pro
Imports BelvoNor.Engine.Base
Imports EnterpriseModule.ListViewSorter

Public Class ezmsTableInfoDialog

#Region "Declarations & Properites"

    ''' <summary>
    ''' Stays True until Load runs, so CheckedChanged events raised before the first load do not
    ''' start a load of their own.
    ''' </summary>
    Private m_bolLoading As Boolean = True

    Private m_strServerName As String

    Private Property ServerName() As String
        Get
            Return m_strServerName
        End Get
        Set(ByVal value As String)
            m_strServerName = value
        End Set
    End Property


    Private m_strDatabaseName As String

    Private Property DatabaseName() As String
        Get
            Return m_strDatabaseName
        End Get
        Set(ByVal value As String)
            m_strDatabaseName = value
        End Set
    End Property

    ''' <summary>
    ''' The fill loop reads this before each schema item and leaves as soon as it is True.
    ''' </summary>
    Private m_bolClosing As Boolean = False
    Private m_bolEndProccess As Boolean = True
    ''' <summary>
    ''' One order shared by all columns: every header click flips it, whichever column was clicked
    ''' before.
    ''' </summary>
    Private m_enuSortOrder As EnterpriseModule.ListViewSorter.SortOrderEnum = EnterpriseModule.ListViewSorter.SortOrderEnum.ASC

    Private m_trdLoadValues As Thread

#End Region

#Region "Constructor & general events"

    ''' <summary>
    ''' Both names are the keys used later to look up the server in EnterpriseModule.Servers and the
    ''' database in that server's collection; for server "SRV1" and database "Sales" the window text
    ''' becomes "[SRV1] Sales: Tables Information".
    ''' </summary>
    Public Sub New(ByVal strServerName As String, ByVal strDatabaseName As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.m_strServerName = strServerName
        Me.m_strDatabaseName = strDatabaseName

        Me.Title = "[" & Me.ServerName & "] " & Me.DatabaseName
        Me.Text = "[" & Me.ServerName & "] " & Me.DatabaseName & ": Tables Information"

    End Sub

    Private Sub ezmsTableInfoDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.m_bolClosing = True
    End Sub

    Private Sub ezmsTableInfoDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Showing first puts the window on screen before the list fills, and clearing
            ' m_bolLoading before LoadValues lets later checkbox changes reload.
            Me.Show()
            Me.m_bolLoading = False
            Me.LoadValues()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' The flag is raised before the base handler runs, so a fill still in progress stops at its
    ''' next item.
    ''' </summary>
    Protected Overrides Sub BtnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.m_bolClosing = True
        MyBase.BtnClose_Click(sender, e)
    End Sub

#End Region

#Region "Worker Methods"

    ''' <summary>
    ''' Each call builds a new thread, so every reload from the checkbox gets its own loader.
    ''' </summary>
    Private Sub LoadValues()
        Try
            Me.m_trdLoadValues = New Thread(AddressOf LoadValuesAsync)
            ' Started from the dialog's queue: under Mono, Load can run before InvokeRequired knows the dialog's thread.
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.m_trdLoadValues.Start))
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub LoadValuesAsync()
        ' The list belongs to the dialog's thread: the loader thread hands the load to it.
        If Me.InvokeRequired Then
            Try
                Me.Invoke(New MethodInvoker(AddressOf LoadValuesAsync))
            Catch ex As Exception
                ' The dialog closed before the load reached it.
            End Try
            Return
        End If
        Try
            ' Clearing first makes a reload replace the rows instead of appending to them.
            Me.lstTables.Items.Clear()
            Dim s As BelvoNor.Engine.Pro.SQLServer = EnterpriseModule.Servers.Item(Me.ServerName)
            ' The database entry is cast to Database to reach its Schema collection, which the
            ' loop walks.
            Dim l As BelvoNor.Engine.Base.DatabaseSchemaItemCollection = CType(s.Databases().Item(Me.DatabaseName), Database).Schema
            Dim i As Integer = 0
            For Each t As BelvoNor.Engine.Base.DatabaseSchemaItem In l
                If Me.m_bolClosing Then Exit Sub
                ' The item's own text stays empty and carries only the icon; subitems fill columns
                ' 1 to 7 in order: name, row count, size, filegroup, type, schema, created date.
                Dim lstItem As New ListViewItem
                lstItem.SubItems.Add(t.TABLE_NAME)
                lstItem.SubItems.Add(t.SpaceUsed.RowCount)
                lstItem.SubItems.Add(t.SpaceUsed.Size)
                lstItem.SubItems.Add(t.FileGroupName)
                Select Case t.TABLE_TYPE
                    Case BelvoNor.Engine.Base.DatabaseSchemaItem.TableTypeEnum.Table
                        lstItem.ImageKey = "table"
                        lstItem.SubItems.Add("Table")
                    Case BelvoNor.Engine.Base.DatabaseSchemaItem.TableTypeEnum.View
                        lstItem.ImageKey = "view"
                        lstItem.SubItems.Add("View")
                    Case BelvoNor.Engine.Base.DatabaseSchemaItem.TableTypeEnum.System
                        ' Skipped system entries are neither added nor counted, so with 50 schema
                        ' items, 5 of them system, and the box unticked, the subtitle ends at "45
                        ' of total 50".
                        If chkSystemTables.Checked = False Then Continue For
                        lstItem.ImageKey = "system"
                        lstItem.SubItems.Add("System")
                End Select
                lstItem.SubItems.Add(t.TABLE_SCHEMA)
                lstItem.SubItems.Add(t.CreatedDate)
                lstTables.Items.Add(lstItem)
                Try
                    If Me.lstTables.Items.Count = 0 Then
                        ' In WinForms a width of -2 sizes a column to its header and -1 to its
                        ' longest entry; column 2 keeps its width in both branches.
                        Me.lstTables.Columns(1).Width = -2
                        Me.lstTables.Columns(3).Width = -2
                        Me.lstTables.Columns(4).Width = -2
                        Me.lstTables.Columns(5).Width = -2
                        Me.lstTables.Columns(6).Width = -2
                        Me.lstTables.Columns(7).Width = -2
                    Else
                        Me.lstTables.Columns(1).Width = -1
                        Me.lstTables.Columns(3).Width = -1
                        Me.lstTables.Columns(4).Width = -1
                        Me.lstTables.Columns(5).Width = -1
                        Me.lstTables.Columns(6).Width = -1
                        Me.lstTables.Columns(7).Width = -1
                    End If
                    Me.m_bolEndProccess = False
                Catch ex As Exception
                    EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
                    Me.m_bolEndProccess = False
                End Try
                i += 1
                Try
                    ' Progress counts the rows shown so far against every item in the schema
                    ' collection.
                    Me.SubTitle = "Display Table Information (" & i.ToString & " of total " & l.Count.ToString & ")"
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstTables.ColumnClick
        Try
            If Me.m_enuSortOrder = EnterpriseModule.ListViewSorter.SortOrderEnum.ASC Then
                Me.m_enuSortOrder = EnterpriseModule.ListViewSorter.SortOrderEnum.DESC
            Else
                Me.m_enuSortOrder = EnterpriseModule.ListViewSorter.SortOrderEnum.ASC
            End If
            ' Assigning a new sorter to ListViewItemSorter makes the ListView sort at once by the
            ' clicked column in the new order.
            Dim lstSorter As New EnterpriseModule.ListViewSorter(e.Column, Me.m_enuSortOrder)
            Me.lstTables.ListViewItemSorter = lstSorter
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub


#End Region

    Private Sub chkSystemTables_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSystemTables.CheckedChanged
        Try
            ' Reloading applies the new filter; before the first load the change is ignored, and
            ' Load's own call picks up the current state.
            If Me.m_bolLoading = False Then Me.LoadValues()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub
End Class
