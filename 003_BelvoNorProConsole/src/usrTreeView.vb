''' <summary>
''' TreeView that keeps its own multi-selection in SelectedNodes, driven by Ctrl and Shift, and
''' shows it with the system highlight colours.
''' </summary>
Public Class usrTreeView

    ''' <summary>
    ''' Stays Nothing until SelectedNodes is first read. ClearSelection sets it back to Nothing.
    ''' </summary>
    Private m_colTreeNodes As ArrayList
#Region " Required Selection Methods "
    Protected m_nodLastSelected As TreeNode
    Protected m_nodCurrentSelected As TreeNode
    Protected m_bolSelectionStarted As Boolean = False
    Protected m_bolSelectionFinished As Boolean = True
    Protected m_bolAllowMultiLevelSelect As Boolean = False
    Private m_bolMouseRightClick As Boolean = False
#End Region

#Region "Component Developer generated code"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CheckForIllegalCrossThreadCalls = False 'Do not worry about cross threaded calls
        Try
            SetStyle(ControlStyles.DoubleBuffer, True)
            SetStyle(ControlStyles.Opaque, True)
            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            UpdateStyles()
            DoubleBuffered = True
        Catch ex As Exception

        End Try



    End Sub

#End Region

#Region "Multiple Select Methods"

#Region "Selected Nodes detection"
    ''' <summary>
    ''' The getter creates the list on first use, so it never returns Nothing.
    ''' </summary>
    Public Property SelectedNodes() As ArrayList
        Get
            If m_colTreeNodes Is Nothing Then
                m_colTreeNodes = New ArrayList
            End If
            Return m_colTreeNodes
        End Get
        Set(ByVal v_colNewTreeNodes As ArrayList)

            'Remove formatting from nodes
            RemovePaintFromNodes()
            ' The given list is kept as it is passed, not copied.
            m_colTreeNodes = v_colNewTreeNodes

            If Not m_colTreeNodes Is Nothing Then
                If m_colTreeNodes.Count > 0 Then
                    ' Setting SelectedNode raises BeforeSelect, which rebuilds a temporary
                    ' list; the given list is put back afterwards.
                    m_colTreeNodes = New ArrayList
                    Me.SelectedNode = CType(v_colNewTreeNodes.Item(0), TreeNode)
                    m_colTreeNodes = v_colNewTreeNodes
                Else
                    Me.SelectedNode = Nothing
                End If
            Else
                Me.SelectedNode = Nothing
            End If
            PaintSelectedNodes()
        End Set
    End Property

    Public Sub ClearSelection()
        RemovePaintFromNodes()
        m_colTreeNodes = Nothing
        Me.SelectedNode = Nothing
    End Sub


#End Region

#Region "Node Coloring Methods"

    Protected Sub PaintSelectedNodes()
        If Not Me.SelectedNodes Is Nothing Then
            Dim Node As TreeNode
            For Each Node In Me.SelectedNodes
                Node.BackColor = Drawing.SystemColors.Highlight
                Node.ForeColor = Drawing.SystemColors.HighlightText
            Next
        End If
    End Sub

    ''' <summary>
    ''' Selected nodes go back to the tree's own colours.
    ''' </summary>
    Protected Sub RemovePaintFromNodes()
        If Me.SelectedNodes Is Nothing Then Exit Sub
        If Me.SelectedNodes.Count = 0 Then Exit Sub

        Dim objTreeNode As TreeNode
        For Each objTreeNode In Me.SelectedNodes
            objTreeNode.BackColor() = Me.BackColor
            objTreeNode.ForeColor = Me.ForeColor
        Next
    End Sub

#End Region

#Region "Check for Mouse Action Methods"

    'Mouse Click
    Protected Overrides Sub OnMouseClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            MyBase.OnMouseClick(e)
            If e.Button = MouseButtons.Right Then
                ' Makes OnBeforeSelect keep the current multi-selection when the clicked node is
                ' already in it. The flag is cleared in Finally.
                m_bolMouseRightClick = True 'Set to true to prevent basic selection overriding condition found in On Before Select
                Me.SelectedNode = Me.GetNodeAt(e.Location)
            End If

        Finally
            m_bolMouseRightClick = False

        End Try
    End Sub

#End Region

#Region "Before Select Item Methods"

    Protected Overrides Sub OnBeforeSelect(ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
        MyBase.OnBeforeSelect(e)
        m_nodCurrentSelected = e.Node
        ' The highlight is removed before the list changes, so nodes that drop out of the
        ' selection are not left highlighted.
        RemovePaintFromNodes()

        If m_bolMouseRightClick Then
            'Right Mouse Button
            If Not Me.SelectedNodes.Contains(e.Node) Then
                'If the node is already selected then just leave it 
                'If this is a new selection, we deselect any current selections that would have conflicted with the menu
                Me.SelectedNodes.Clear()
                Me.SelectedNodes.Add(e.Node)
            End If

        ElseIf Control.ModifierKeys = Keys.Control Then
            'Ctrl Button
            If Me.SelectedNodes.Contains(e.Node) Then
                Me.SelectedNodes.Remove(e.Node)
            Else
                Me.SelectedNodes.Add(e.Node)
            End If

            m_bolSelectionStarted = False
            m_bolSelectionFinished = True

            ' Only check this condition in control mode
            CheckMultiLevelSelect()


        ElseIf Control.ModifierKeys = Keys.Shift Then
            'Select Shift Items
            'First empty the selection collection since all items between this new node and the last selected node will be
            'Selected.
            Me.SelectedNodes.Clear()
            ' Adds the nodes from the anchor to the clicked node in display order. Children of
            ' collapsed nodes are skipped.
            PopulateShiftItems(Me.Nodes)
            m_bolSelectionStarted = False
            m_bolSelectionFinished = True

            ' Only check this condition in control mode
            CheckMultiLevelSelect()

        Else
            'NORMAL TREEVIEW SELECTION
            Me.SelectedNodes.Clear()
            If e.Node IsNot Nothing Then
                Me.SelectedNodes.Add(e.Node)
            End If
            m_bolSelectionStarted = False
            m_bolSelectionFinished = True
        End If

        PaintSelectedNodes()

    End Sub


    Protected Overrides Sub OnAfterSelect(ByVal e As System.Windows.Forms.TreeViewEventArgs)
        If Not m_bolMouseRightClick Then
            MyBase.OnAfterSelect(e)

        End If

        ' The node just selected becomes the anchor for the next Shift selection.
        m_nodLastSelected = e.Node

        ' If we are doing a multiselect and this is a new selection then deselect
        ' IE. It needs to be 'in' the selectedNodeCollection
        If Control.ModifierKeys = Keys.Control Then
            If Not Me.SelectedNodes.Contains(Me.SelectedNode) Then
                Me.SelectedNode = Nothing
            End If

        End If

    End Sub

    ''' <summary>
    ''' Walks the visible nodes in display order. The first of the two end nodes starts the range,
    ''' and the second is added and ends it.
    ''' </summary>
    Protected Function PopulateShiftItems(ByRef e As TreeNodeCollection) As Boolean
        Dim Node As TreeNode
        For Each Node In e
            If Node Is m_nodCurrentSelected Or Node Is m_nodLastSelected Then
                If Not m_bolSelectionStarted Then
                    m_bolSelectionStarted = True
                    m_bolSelectionFinished = False
                    If m_nodCurrentSelected Is m_nodLastSelected OrElse m_nodLastSelected Is Nothing Then
                        m_bolSelectionFinished = True
                        Me.SelectedNodes.Add(Node)
                        Return True
                    End If
                ElseIf Not m_bolSelectionFinished Then
                    m_bolSelectionFinished = True
                    Me.SelectedNodes.Add(Node)
                    Return True
                End If
            End If
            If m_bolSelectionStarted And Not m_bolSelectionFinished Then
                Me.SelectedNodes.Add(Node)
            End If
            If Node.IsExpanded Then
                PopulateShiftItems(Node.Nodes)
            End If

        Next

    End Function

#End Region

#Region "Multi Level Select prevent methods"

#Region "Allow Multi Level Select"

    Public Property AllowMultiLevelSelect() As Boolean
        Get
            Return m_bolAllowMultiLevelSelect
        End Get
        Set(ByVal v_bolNewAllowMultiLevelSelect As Boolean)
            m_bolAllowMultiLevelSelect = v_bolNewAllowMultiLevelSelect
        End Set
    End Property

#End Region

    ''' <summary>
    ''' With AllowMultiLevelSelect off, selecting nodes at different depths reduces the selection to
    ''' the node being selected.
    ''' </summary>
    Protected Sub CheckMultiLevelSelect()
        'Remove all selected nodes if different levels are encountered
        'This check is only made after a single item is added.
        'Shift Selects and other bulk selects skip this feature for performance issues

        ' Check if disallowing multiple selection of different levels
        If Not AllowMultiLevelSelect Then
            Dim bolFirstIteration As Boolean = True
            Dim intSelectionLevel As Integer = 0
            Dim objNode As TreeNode
            For Each objNode In SelectedNodes
                If bolFirstIteration Then
                    intSelectionLevel = objNode.Level
                Else
                    If intSelectionLevel <> objNode.Level Then
                        Me.SelectedNodes.Clear()
                        Me.SelectedNodes.Add(m_nodCurrentSelected)
                        Exit Sub
                    End If
                End If
                bolFirstIteration = False
            Next
        End If
    End Sub


#End Region

#End Region


    'Allow to replace origional SelectedItem to new selected Items
    Public ReadOnly Property SelectedItems() As TreeSelectionCollection
        Get
            ' A new TreeSelectionCollection is built on every read.
            Return New TreeSelectionCollection(Me)
        End Get
    End Property

End Class
