' Stand-in: the tab strip, caption and auto-hide strip of the plain DockPanelSuite 3.1.1 theme
' (see PlainTheme.vb). Each draws its tabs or caption text with System.Drawing; clicks and drags
' are left to the library's base classes.
Imports System.Drawing.Drawing2D
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>Tabs of one pane, laid out left to right; the active content's tab is white.</summary>
Friend Class PlainPaneStrip
    Inherits DockPaneStripBase

    Public Sub New(ByVal pane As DockPane)
        MyBase.New(pane)
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        Me.Font = SystemFonts.MenuFont
    End Sub

    Protected Overrides Function MeasureHeight() As Integer
        Return Me.Font.Height + 8
    End Function

    Private Function TabRectangle(ByVal intIndex As Integer) As Rectangle
        Dim intLeft As Integer = 2
        For i As Integer = 0 To Tabs.Count - 1
            Dim intWidth As Integer = TextRenderer.MeasureText(PlainTheme.TabTextOf(Tabs(i).Content), Me.Font).Width + 14
            If i = intIndex Then Return New Rectangle(intLeft, 2, intWidth, Me.Height - 3)
            intLeft += intWidth + 1
        Next
        Return Rectangle.Empty
    End Function

    Protected Overrides Function GetTabBounds(ByVal tab As Tab) As Rectangle
        For i As Integer = 0 To Tabs.Count - 1
            If Tabs(i) Is tab Then Return TabRectangle(i)
        Next
        Return Rectangle.Empty
    End Function

    Protected Overrides Function HitTest(ByVal point As Point) As Integer
        For i As Integer = 0 To Tabs.Count - 1
            If TabRectangle(i).Contains(point) Then Return i
        Next
        Return -1
    End Function

    Protected Overrides Sub EnsureTabVisible(ByVal content As IDockContent)
        Invalidate()
    End Sub

    Public Overrides Function GetOutline(ByVal index As Integer) As GraphicsPath
        Dim objPath As New GraphicsPath
        Dim rctTab As Rectangle = RectangleToScreen(TabRectangle(index))
        Dim rctPane As Rectangle = DockPane.RectangleToScreen(DockPane.ClientRectangle)
        objPath.AddRectangle(rctPane)
        objPath.AddRectangle(rctTab)
        Return objPath
    End Function

    Protected Overrides Sub OnRefreshChanges()
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        e.Graphics.Clear(PlainTheme.InactiveBack)
        Using objPen As New Pen(PlainTheme.LineColor)
            For i As Integer = 0 To Tabs.Count - 1
                Dim rctTab As Rectangle = TabRectangle(i)
                Dim bolActive As Boolean = Tabs(i).Content Is DockPane.ActiveContent
                Using objBrush As New SolidBrush(If(bolActive, PlainTheme.ActiveBack, PlainTheme.InactiveBack))
                    e.Graphics.FillRectangle(objBrush, rctTab)
                End Using
                e.Graphics.DrawRectangle(objPen, rctTab)
                TextRenderer.DrawText(e.Graphics, PlainTheme.TabTextOf(Tabs(i).Content), Me.Font, rctTab, SystemColors.ControlText,
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
            Next
        End Using
    End Sub

End Class

''' <summary>Caption bar of a docked pane: the pane's caption text on a plain band.</summary>
Friend Class PlainPaneCaption
    Inherits DockPaneCaptionBase

    Public Sub New(ByVal pane As DockPane)
        MyBase.New(pane)
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        Me.Font = SystemFonts.MenuFont
    End Sub

    Protected Overrides Function MeasureHeight() As Integer
        Return Me.Font.Height + 6
    End Function

    Protected Overrides Sub OnRefreshChanges()
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim bolActive As Boolean = DockPane.IsActivated
        Using objBrush As New SolidBrush(If(bolActive, SystemColors.ActiveCaption, PlainTheme.CaptionBack))
            e.Graphics.FillRectangle(objBrush, ClientRectangle)
        End Using
        Dim rctText As Rectangle = ClientRectangle
        rctText.Inflate(-4, 0)
        TextRenderer.DrawText(e.Graphics, DockPane.CaptionText, Me.Font, rctText,
                              If(bolActive, SystemColors.ActiveCaptionText, SystemColors.InactiveCaptionText),
                              TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis)
    End Sub

End Class

''' <summary>Tabs of auto-hidden contents along the four edges of the dock panel.</summary>
Friend Class PlainAutoHideStrip
    Inherits AutoHideStripBase

    Public Sub New(ByVal panel As DockPanel)
        MyBase.New(panel)
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        Me.Font = SystemFonts.MenuFont
    End Sub

    Protected Overrides Function MeasureHeight() As Integer
        Return Me.Font.Height + 6
    End Function

    ''' <summary>
    ''' The strip spans the whole dock panel and relies on its Region to let the panes show through.
    ''' Mono does not clip child windows to a Region, so the strip is kept behind the dock windows:
    ''' its tabs lie in the margins those windows leave free.
    ''' </summary>
    Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
        MyBase.OnLayout(levent)
        If Parent IsNot Nothing AndAlso Parent.Controls.GetChildIndex(Me) <> Parent.Controls.Count - 1 Then
            Parent.Controls.SetChildIndex(Me, Parent.Controls.Count - 1)
        End If
    End Sub

    ''' <summary>Every auto-hide tab with its rectangle, side by side within its edge's strip.</summary>
    Private Function TabRectangles() As List(Of KeyValuePair(Of Tab, Rectangle))
        Dim lstResult As New List(Of KeyValuePair(Of Tab, Rectangle))
        For Each enuState As DockState In New DockState() {DockState.DockTopAutoHide, DockState.DockBottomAutoHide, DockState.DockLeftAutoHide, DockState.DockRightAutoHide}
            Dim rctStrip As Rectangle = GetTabStripRectangle(enuState)
            Dim bolVertical As Boolean = (enuState = DockState.DockLeftAutoHide Or enuState = DockState.DockRightAutoHide)
            Dim intOffset As Integer = 0
            Dim colPanes As PaneCollection = GetPanes(enuState)
            For p As Integer = 0 To colPanes.Count - 1
                For t As Integer = 0 To colPanes(p).AutoHideTabs.Count - 1
                    Dim objTab As Tab = colPanes(p).AutoHideTabs(t)
                    Dim intLength As Integer = TextRenderer.MeasureText(PlainTheme.TabTextOf(objTab.Content), Me.Font).Width + 12
                    Dim rctTab As Rectangle
                    If bolVertical Then
                        rctTab = New Rectangle(rctStrip.X, rctStrip.Y + intOffset, rctStrip.Width, intLength)
                    Else
                        rctTab = New Rectangle(rctStrip.X + intOffset, rctStrip.Y, intLength, rctStrip.Height)
                    End If
                    lstResult.Add(New KeyValuePair(Of Tab, Rectangle)(objTab, rctTab))
                    intOffset += intLength + 2
                Next
                intOffset += 6
            Next
        Next
        Return lstResult
    End Function

    Protected Overrides Function GetTabBounds(ByVal tab As Tab) As Rectangle
        For Each objPair As KeyValuePair(Of Tab, Rectangle) In TabRectangles()
            If objPair.Key Is tab Then Return objPair.Value
        Next
        Return Rectangle.Empty
    End Function

    Protected Overrides Function HitTest(ByVal point As Point) As IDockContent
        For Each objPair As KeyValuePair(Of Tab, Rectangle) In TabRectangles()
            If objPair.Value.Contains(point) Then Return objPair.Key.Content
        Next
        Return Nothing
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        e.Graphics.Clear(PlainTheme.InactiveBack)
        Using objPen As New Pen(PlainTheme.LineColor)
            For Each objPair As KeyValuePair(Of Tab, Rectangle) In TabRectangles()
                Dim rctTab As Rectangle = objPair.Value
                e.Graphics.FillRectangle(SystemBrushes.Window, rctTab)
                e.Graphics.DrawRectangle(objPen, rctTab)
                Dim strText As String = PlainTheme.TabTextOf(objPair.Key.Content)
                If rctTab.Height > rctTab.Width Then
                    Dim objState As Drawing2D.GraphicsState = e.Graphics.Save()
                    e.Graphics.TranslateTransform(rctTab.Right, rctTab.Top)
                    e.Graphics.RotateTransform(90)
                    Using objFormat As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                        e.Graphics.DrawString(strText, Me.Font, SystemBrushes.ControlText, New RectangleF(0, 0, rctTab.Height, rctTab.Width), objFormat)
                    End Using
                    e.Graphics.Restore(objState)
                Else
                    TextRenderer.DrawText(e.Graphics, strText, Me.Font, rctTab, SystemColors.ControlText,
                                          TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
                End If
            Next
        End Using
    End Sub

End Class
