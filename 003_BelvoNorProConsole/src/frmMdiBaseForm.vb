Option Strict On

Imports BelvoNorProEngine
Imports BelvoNor.Base.Console

Public Class frmMdiBaseForm

#Region " Properties and Data "

  Protected m_objSelectedItem As TreeSelection
  Private m_colSelectedItems As TreeSelectionCollection


#End Region

#Region " Property Accessors "

  ''' <summary>
  ''' Falls back to the shared tree's live selection until a collection is set. Passing Nothing to
  ''' SetSelectedItems restores the fallback.
  ''' </summary>
  Public Overridable ReadOnly Property SelectedItems() As TreeSelectionCollection
   Get
     If m_colSelectedItems Is Nothing Then
       Return EnterpriseModule.GlobalTreeServer.SelectedItems
     Else
       Return m_colSelectedItems
     End If
   End Get
  End Property

  Protected Sub SetSelectedItems(ByVal colSelectedItems As TreeSelectionCollection)
    m_colSelectedItems = colSelectedItems
  End Sub

  ''' <summary>
  ''' Order: the item given to the constructor, then the first entry of SelectedItems. Returns
  ''' Nothing when the collection is absent or empty.
  ''' </summary>
  Public Overridable ReadOnly Property SelectedItem() As TreeSelection
    Get
      If Not m_objSelectedItem Is Nothing Then
          Return m_objSelectedItem
      Else
        If Not SelectedItems Is Nothing Then
          If SelectedItems.Count > 0 Then
            Return SelectedItems(0)
          Else
            Return Nothing
          End If
        Else
            Return Nothing
        End If
      End If
    End Get
  End Property

#End Region

#Region " Form Event Handlers "

  Public Overridable Sub GlobalTreeServer_TreeAfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)

    ' Only a visible form resets its selection. Overrides that skip this base call keep the
    ' previous one.
    If Not Me.Visible Then Exit Sub

    ' New item selected .. we lose any servers
    m_objSelectedItem = Nothing
    m_colSelectedItems = Nothing

  End Sub

  Public Overridable Sub GlobalTreeServer_TreeDoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ' Overridden by child forms, if double-click is to be handled there

    If Not Me.Visible Then Exit Sub

  End Sub


  Public Overridable Sub GlobalTreeServer_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    ' Overridden by child forms, if key presses are to be handled there

    If Not Me.Visible Then Exit Sub

  End Sub


  Public Overridable Sub GlobalTreeServer_TreeNotificationChanged()
    ' Overridden by child forms, if notification changes are to be handled there

    If Not Me.Visible Then Exit Sub

  End Sub


  Public Overridable Sub GlobalTreeServer_TreeMaintenanceChanged()
    ' Overridden by child forms, if maintenance changes are to be handled there

    If Not Me.Visible Then Exit Sub

  End Sub


  Public Overridable Sub ForceRefresh()

  End Sub

#End Region

#Region " Handle creating and Destroying Objects "

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    ' This flag is shared by every control in the process, not only this form.
    Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

    CreateTreeHandlers()

  End Sub

  ''' <summary>
  ''' This constructor adds no tree handlers, so the form keeps the given item and does not follow
  ''' the shared tree.
  ''' </summary>
  Public Sub New( _
    ByVal objSelectedItem As TreeSelection _
    )

    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

    m_objSelectedItem = objSelectedItem

  End Sub

  ''' <summary>
  ''' Dispose removes these same five handlers, so keep both lists in step. Failures are swallowed,
  ''' and the form then runs without tree events.
  ''' </summary>
  Private Sub CreateTreeHandlers()

    Try
      AddHandler EnterpriseModule.GlobalTreeServer.TreeAfterSelect, AddressOf GlobalTreeServer_TreeAfterSelect
      AddHandler EnterpriseModule.GlobalTreeServer.TreeDoubleClick, AddressOf GlobalTreeServer_TreeDoubleClick
      AddHandler EnterpriseModule.GlobalTreeServer.TreeKeyDown, AddressOf GlobalTreeServer_KeyDown
      AddHandler EnterpriseModule.GlobalTreeServer.TreeNotificationChanged, AddressOf GlobalTreeServer_TreeNotificationChanged
      AddHandler EnterpriseModule.GlobalTreeServer.TreeMaintenanceChanged, AddressOf GlobalTreeServer_TreeMaintenanceChanged
    Catch ex As Exception
    End Try

  End Sub

#End Region

End Class
