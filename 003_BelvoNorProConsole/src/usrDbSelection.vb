''' <summary>
''' Shows the databases of the chosen servers as a checkable, grouped list and turns the checked
''' rows back into a selection collection. A caller hands server selections to RefreshValues, which
''' stores them; PopulateDBList then clears the list and walks each server's databases in
''' EnterpriseModule.Servers, passing each one to AddItem under a "System" or "Databases" group.
''' AddItem keeps the previous server and database pair and a row shade between calls, and flips the
''' shade between White and WhiteSmoke whenever the pair changes. SelectedItemsCollection reads the
''' server and database text back from sub-items 1 and 2 of the checked rows, and the header check
''' box checks or unchecks every row.
''' </summary>
Public Class usrDbSelection

#Region "Variables"
    Private m_colSelectedItems As TreeSelectionCollection
    Private m_bolIncludeSystemDatabases As Boolean
    Private m_bolLoading As Boolean = True
    Private m_trdLoadValues As System.Threading.Thread
    Private m_objSelectedItem As TreeSelection
    Private colSelectedItems As TreeSelectionCollection
    Private groupTables() As Hashtable
    Private m_clrItemBg As Color = Color.White
    Private m_strLastServer As String
    Private m_strLastDatabase As String
#End Region

#Region "Properties"
    Public Property SelectedItemsCol() As TreeSelectionCollection
        Get
            Return colSelectedItems
        End Get
        Set(ByVal value As TreeSelectionCollection)
            colSelectedItems = value
        End Set
    End Property

    Private Property SelectedItem() As TreeSelection
        Get
            Return m_objSelectedItem
        End Get
        Set(ByVal objItem As TreeSelection)
            m_objSelectedItem = objItem
        End Set
    End Property

    Private Property SelectedItems() As TreeSelectionCollection
        Get
            Return m_colSelectedItems
        End Get
        Set(ByVal value As TreeSelectionCollection)
            m_colSelectedItems = value
        End Set
    End Property

    Private ReadOnly Property IncludeSystemDatabases() As Boolean
        Get
            Return m_bolIncludeSystemDatabases
        End Get
    End Property
#End Region

#Region "Methods"
    Public Sub New()
        InitializeComponent()
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        m_colSelectedItems = colSelectedItems
    End Sub

    ''' <summary>
    ''' Replaces the stored server selection before refilling, so later parameterless RefreshValues
    ''' calls list the same servers again.
    ''' </summary>
    Public Sub RefreshValues(ByVal objSelectedItem As TreeSelectionCollection)
        SelectedItems = objSelectedItem
        RefreshValues()
    End Sub
    ''' <summary>
    ''' Re-fresh database list with latest values
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RefreshValues()
        ' Any exception escaping the fill is logged rather than rethrown, so the list keeps
        ' whatever rows were added before the failure.
        Try
            PopulateDBList()
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try


    End Sub

    ''' <summary>
    ''' The item is created with no text, so column 0 stays blank and the server and database land
    ''' in sub-items 1 and 2, the positions SelectedItemsCollection reads back.
    ''' </summary>
    Private Sub AddItem(ByVal strServerName As String, ByVal strDatabaseName As String, ByVal GroupName As String)

        Try

            Dim newitem As ListViewItem
            Dim LstVwgroup As New ListViewGroup
            ' GroupName serves as both key and header, so the first row for "System" creates that
            ' group and later rows join the existing one.
            If lstdblist.Groups.Item(GroupName) Is Nothing Then
                LstVwgroup = New ListViewGroup(GroupName, GroupName)
                lstdblist.Groups.Add(LstVwgroup)
            Else
                LstVwgroup = lstdblist.Groups.Item(GroupName)
            End If
            lstdblist.LargeImageList = imgDb
            lstdblist.SmallImageList = imgDb

            lstdblist.View = View.Details
            lstdblist.LabelEdit = True
            lstdblist.AllowColumnReorder = True
            lstdblist.CheckBoxes = True

            lstdblist.FullRowSelect = True
            lstdblist.GridLines = True
            lstdblist.Sorting = SortOrder.Ascending

            ' Empty last values mark the first row after a reset; seeding them with the current
            ' pair keeps that row on White instead of flipping at once.
            If m_strLastServer = "" Then m_strLastServer = strServerName
            If m_strLastDatabase = "" Then m_strLastDatabase = strDatabaseName
            ' The shade flips when either the server or the database differs from the previous
            ' row, e.g. rows (A,db1), (A,db2), (B,db1) come out White, WhiteSmoke, White.
            If m_strLastServer <> strServerName Or m_strLastDatabase <> strDatabaseName Then

                m_strLastServer = strServerName
                m_strLastDatabase = strDatabaseName

                If m_clrItemBg = Color.White Then
                    m_clrItemBg = Color.WhiteSmoke
                Else
                    m_clrItemBg = Color.White

                End If
            End If
            newitem = New ListViewItem
            newitem.SubItems.Add(strServerName)
            newitem.SubItems.Add(strDatabaseName)
            newitem.BackColor = m_clrItemBg

            ' Every row uses the same image, index 1 of imgDb.
            newitem.ImageIndex = 1


            newitem.Group = LstVwgroup

            lstdblist.Items.Add(newitem)
            ' A width of -1 sizes each column to its longest entry, so both columns are refit
            ' after every add.
            lstdblist.Columns(1).Width = -1
            lstdblist.Columns(2).Width = -1

        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub PopulateDBList()
        Try
            ' Rows and shading are reset first so that repeated refreshes do not duplicate
            ' entries or start on the previous fill's shade.
            lstdblist.Items.Clear()
            m_strLastServer = ""
            m_strLastDatabase = ""
            m_clrItemBg = Color.White
            Dim colSelectedItems As New TreeSelectionCollection

            ' With no stored selection the list is simply left empty after the clear.
            If Not SelectedItems Is Nothing Then
                For Each objitem As TreeSelection In SelectedItems
                    ' Each server has its own handler: if its lookup or database walk throws, the
                    ' error is logged and the remaining servers are still listed.
                    Try
                        Dim objDatabase As BelvoNor.Engine.Pro.Database
                        For Each objDatabase In EnterpriseModule.Servers(objitem.ServerName).Databases.Values
                            ' The database's type alone decides the group, so system databases are
                            ' kept apart from the rest.
                            If objDatabase.Type = BelvoNor.Engine.Base.DatabaseBASE.DatabaseTypeEnum.SystemDatabase Then
                                AddItem(objitem.ServerName, objDatabase.Name, "System")
                            Else
                                AddItem(objitem.ServerName, objDatabase.Name, "Databases")
                            End If
                        Next
                    Catch ex As Exception
                        EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
                    End Try
                Next
            End If
        Catch ex As Exception
            EnterpriseModule.ActivityLogger.Exception(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Public Function SelectedItemsCollection() As TreeSelectionCollection
        Try
            ' A new collection is built on each call; the server and database text go in the third
            ' and fourth arguments and the other string arguments are empty.
            Dim colSelectedItems As New TreeSelectionCollection
            For Each ithistoryitem As ListViewItem In lstdblist.Items
                If ithistoryitem.Checked = True Then
                    colSelectedItems.Add(TreeSelection.TreeSelectionTypeEnum.Database, "", ithistoryitem.SubItems(1).Text, ithistoryitem.SubItems(2).Text, "", "")
                End If
            Next
            Return colSelectedItems

        Catch ex As Exception
            ' Callers must allow for Nothing here as well as for an empty collection.
            Return Nothing
        End Try

    End Function

    Private Sub chkBoxSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBoxSelect.CheckedChanged
        Try
            Dim item As ListViewItem
            ' Unchecking the header box clears every row's check and sets its caption; checking it
            ' checks every row.
            If chkBoxSelect.Checked = False Then
                For Each item In lstdblist.Items
                    item.Checked = False
                Next
                chkBoxSelect.Text = "Check All"
            Else
                For Each item In lstdblist.Items
                    item.Checked = True
                Next
            End If

        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
