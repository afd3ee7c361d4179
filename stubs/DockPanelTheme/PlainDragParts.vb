' Stand-in: what the plain DockPanelSuite 3.1.1 theme (see PlainTheme.vb) shows while a panel is
' dragged: a translucent outline of where it would land, the edge indicators of the dock panel and
' the five-way indicator over the pane under the mouse.
Imports System.Drawing.Drawing2D
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>A borderless translucent form placed over the area the dragged panel would take.</summary>
Friend Class PlainDockOutline
    Inherits DockOutlineBase

    Private ReadOnly m_frmOutline As Form

    Public Sub New()
        m_frmOutline = New Form With {.FormBorderStyle = FormBorderStyle.None, .ShowInTaskbar = False, .TopMost = True,
                                      .StartPosition = FormStartPosition.Manual, .BackColor = SystemColors.ActiveCaption, .Opacity = 0.5}
    End Sub

    Protected Overrides Sub OnShow()
        Dim rctTarget As Rectangle
        If TypeOf DockTo Is DockPane Then
            rctTarget = EdgeOf(DockTo.RectangleToScreen(DockTo.ClientRectangle), Dock)
        ElseIf TypeOf DockTo Is DockPanel Then
            rctTarget = EdgeOf(DirectCast(DockTo, DockPanel).DocumentWindowBounds, Dock)
            rctTarget = DockTo.RectangleToScreen(rctTarget)
        Else
            rctTarget = FloatWindowBounds
        End If
        m_frmOutline.Bounds = rctTarget
        If Not m_frmOutline.Visible Then m_frmOutline.Show()
    End Sub

    Protected Overrides Sub OnClose()
        m_frmOutline.Hide()
    End Sub

    ''' <summary>The half of the area on the given side, or all of it for Fill.</summary>
    Private Shared Function EdgeOf(ByVal rctArea As Rectangle, ByVal enuDock As DockStyle) As Rectangle
        Select Case enuDock
            Case DockStyle.Left
                Return New Rectangle(rctArea.X, rctArea.Y, rctArea.Width \ 2, rctArea.Height)
            Case DockStyle.Right
                Return New Rectangle(rctArea.X + rctArea.Width \ 2, rctArea.Y, rctArea.Width - rctArea.Width \ 2, rctArea.Height)
            Case DockStyle.Top
                Return New Rectangle(rctArea.X, rctArea.Y, rctArea.Width, rctArea.Height \ 2)
            Case DockStyle.Bottom
                Return New Rectangle(rctArea.X, rctArea.Y + rctArea.Height \ 2, rctArea.Width, rctArea.Height - rctArea.Height \ 2)
            Case Else
                Return rctArea
        End Select
    End Function

End Class

''' <summary>
''' An indicator shown while dragging: one square at an edge of the dock panel (made with that edge's
''' DockStyle), or the cross of five squares (left, top, right, bottom, fill) shown over a pane.
''' </summary>
Friend Class PlainIndicator
    Inherits Control
    Implements DockPanel.IPanelIndicator, DockPanel.IPaneIndicator

    Private Const c_intCell As Integer = 28
    Private ReadOnly m_arrDocks As DockStyle()
    Private ReadOnly m_bolCross As Boolean
    Private m_enuStatus As DockStyle = DockStyle.None

    ''' <summary>The edge square for one side of the dock panel.</summary>
    Public Sub New(ByVal enuDock As DockStyle)
        m_arrDocks = New DockStyle() {enuDock}
        Me.Size = New Size(c_intCell, c_intCell)
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
    End Sub

    ''' <summary>The five-way cross over a pane.</summary>
    Public Sub New()
        m_arrDocks = New DockStyle() {DockStyle.Left, DockStyle.Top, DockStyle.Right, DockStyle.Bottom, DockStyle.Fill}
        m_bolCross = True
        Me.Size = New Size(c_intCell * 3, c_intCell * 3)
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        Me.Region = New Region(DisplayingGraphicsPath)
    End Sub

    Private Function CellOf(ByVal enuDock As DockStyle) As Rectangle
        If Not m_bolCross Then Return New Rectangle(0, 0, c_intCell, c_intCell)
        Select Case enuDock
            Case DockStyle.Left : Return New Rectangle(0, c_intCell, c_intCell, c_intCell)
            Case DockStyle.Top : Return New Rectangle(c_intCell, 0, c_intCell, c_intCell)
            Case DockStyle.Right : Return New Rectangle(c_intCell * 2, c_intCell, c_intCell, c_intCell)
            Case DockStyle.Bottom : Return New Rectangle(c_intCell, c_intCell * 2, c_intCell, c_intCell)
            Case Else : Return New Rectangle(c_intCell, c_intCell, c_intCell, c_intCell)
        End Select
    End Function

    Public ReadOnly Property DisplayingGraphicsPath As GraphicsPath Implements DockPanel.IPaneIndicator.DisplayingGraphicsPath
        Get
            Dim objPath As New GraphicsPath
            For Each enuDock As DockStyle In m_arrDocks
                objPath.AddRectangle(CellOf(enuDock))
            Next
            Return objPath
        End Get
    End Property

    Public Property Status As DockStyle Implements DockPanel.IHitTest.Status
        Get
            Return m_enuStatus
        End Get
        Set(ByVal value As DockStyle)
            m_enuStatus = value
            Invalidate()
        End Set
    End Property

    ''' <summary>The side under the screen point pt, or None.</summary>
    Public Function HitTest(ByVal pt As Point) As DockStyle Implements DockPanel.IHitTest.HitTest
        If Not Me.Visible Then Return DockStyle.None
        Dim ptClient As Point = PointToClient(pt)
        For Each enuDock As DockStyle In m_arrDocks
            If CellOf(enuDock).Contains(ptClient) Then Return enuDock
        Next
        Return DockStyle.None
    End Function

    ''' <summary>Each square framed, with a dark band on the side it docks to (all round for Fill).</summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        For Each enuDock As DockStyle In m_arrDocks
            Dim rctCell As Rectangle = CellOf(enuDock)
            e.Graphics.FillRectangle(If(m_enuStatus = enuDock, SystemBrushes.Highlight, SystemBrushes.Window), rctCell)
            Dim rctInner As Rectangle = Rectangle.Inflate(rctCell, -5, -5)
            e.Graphics.DrawRectangle(SystemPens.ControlDarkDark, rctInner)
            Dim rctBand As Rectangle = rctInner
            Select Case enuDock
                Case DockStyle.Left : rctBand.Width = rctInner.Width \ 3
                Case DockStyle.Right : rctBand.X = rctInner.Right - rctInner.Width \ 3 : rctBand.Width = rctInner.Width \ 3
                Case DockStyle.Top : rctBand.Height = rctInner.Height \ 3
                Case DockStyle.Bottom : rctBand.Y = rctInner.Bottom - rctInner.Height \ 3 : rctBand.Height = rctInner.Height \ 3
                Case Else : rctBand.Inflate(-3, -3)
            End Select
            e.Graphics.FillRectangle(SystemBrushes.ActiveCaption, rctBand)
            e.Graphics.DrawRectangle(SystemPens.ControlDark, New Rectangle(rctCell.X, rctCell.Y, rctCell.Width - 1, rctCell.Height - 1))
        Next
    End Sub

    ' The two interfaces name members the control already has; these hand them on.

    Private Property IndicatorLocation As Point Implements DockPanel.IPanelIndicator.Location, DockPanel.IPaneIndicator.Location
        Get
            Return Me.Location
        End Get
        Set(ByVal value As Point)
            Me.Location = value
        End Set
    End Property

    Private Property IndicatorVisible As Boolean Implements DockPanel.IPanelIndicator.Visible, DockPanel.IPaneIndicator.Visible
        Get
            Return Me.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.Visible = value
        End Set
    End Property

    Private ReadOnly Property IndicatorBounds As Rectangle Implements DockPanel.IPanelIndicator.Bounds
        Get
            Return Me.Bounds
        End Get
    End Property

    Private ReadOnly Property IndicatorClientRectangle As Rectangle Implements DockPanel.IPaneIndicator.ClientRectangle
        Get
            Return Me.ClientRectangle
        End Get
    End Property

    Private ReadOnly Property IndicatorWidth As Integer Implements DockPanel.IPanelIndicator.Width, DockPanel.IPaneIndicator.Width
        Get
            Return Me.Width
        End Get
    End Property

    Private ReadOnly Property IndicatorHeight As Integer Implements DockPanel.IPanelIndicator.Height, DockPanel.IPaneIndicator.Height
        Get
            Return Me.Height
        End Get
    End Property

    Private ReadOnly Property IndicatorLeft As Integer Implements DockPanel.IPaneIndicator.Left
        Get
            Return Me.Left
        End Get
    End Property

    Private ReadOnly Property IndicatorTop As Integer Implements DockPanel.IPaneIndicator.Top
        Get
            Return Me.Top
        End Get
    End Property

    Private ReadOnly Property IndicatorRight As Integer Implements DockPanel.IPaneIndicator.Right
        Get
            Return Me.Right
        End Get
    End Property

    Private ReadOnly Property IndicatorBottom As Integer Implements DockPanel.IPaneIndicator.Bottom
        Get
            Return Me.Bottom
        End Get
    End Property

End Class
