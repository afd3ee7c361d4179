Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Raised by frmEntMainPage to run its bar's click handler on the form's thread.
''' </summary>
Public Delegate Sub mnuMainMenuBar_ButtonClicked_Delegate(ByVal sender As Object, ByVal e As OutlookBarButton)

''' <summary>
''' One button of the OutlookBar: its caption, its icon and whether it is shown.
''' </summary>
Public Class OutlookBarButton
    Private m_strText As String = ""
    Private m_icoImage As Icon
    Private m_bolVisible As Boolean = True

    Public Property Text() As String
        Get
            Return m_strText
        End Get
        Set(ByVal value As String)
            m_strText = value
        End Set
    End Property

    Public Property Image() As Icon
        Get
            Return m_icoImage
        End Get
        Set(ByVal value As Icon)
            m_icoImage = value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return m_bolVisible
        End Get
        Set(ByVal value As Boolean)
            m_bolVisible = value
        End Set
    End Property
End Class

''' <summary>
''' The bar's buttons in display order, by index or by caption (Nothing when no caption matches).
''' </summary>
Public Class OutlookBarButtonCollection
    Inherits CollectionBase

    Public Sub Add(ByVal objButton As OutlookBarButton)
        List.Add(objButton)
    End Sub

    Default Public Overloads ReadOnly Property Item(ByVal intIndex As Integer) As OutlookBarButton
        Get
            Return CType(List.Item(intIndex), OutlookBarButton)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal strText As String) As OutlookBarButton
        Get
            For Each objButton As OutlookBarButton In List
                If objButton.Text = strText Then Return objButton
            Next
            Return Nothing
        End Get
    End Property
End Class

''' <summary>
''' The main window's left menu bar: under a grip that resizes it, a stack of gradient buttons,
''' ButtonHeight high each, of which one is selected. A click selects the button and raises
''' ButtonClicked. Colours left Empty take the bar's own defaults.
''' </summary>
Public Class OutlookBar
    Inherits Control

    Public Event ButtonClicked(ByVal sender As Object, ByVal e As OutlookBarButton)

    Private m_colButtons As New OutlookBarButtonCollection
    Private m_objSelectedButton As OutlookBarButton
    Private m_objHoveringButton As OutlookBarButton
    Private m_intButtonHeight As Integer = 35
    Private Const c_intGripHeight As Integer = 3
    Private m_intDragStartY As Integer = -1
    Private m_intDragStartHeight As Integer
    Private m_objToolTip As New ToolTip

    Private m_clrHoveringTop As Color = Color.Empty
    Private m_clrHoveringBottom As Color = Color.Empty
    Private m_clrPassiveTop As Color = Color.Empty
    Private m_clrPassiveBottom As Color = Color.Empty
    Private m_clrSelectedTop As Color = Color.Empty
    Private m_clrSelectedBottom As Color = Color.Empty
    Private m_clrSelectedAndHoveringTop As Color = Color.Empty
    Private m_clrSelectedAndHoveringBottom As Color = Color.Empty
    Private m_clrForeColorSelected As Color = Color.Empty
    Private m_clrLineColor As Color = Color.Empty

    Public Sub New()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        Me.Font = New Font("Tahoma", 8.25!, FontStyle.Bold)
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
        container.Add(Me)
    End Sub

#Region " Properties "

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Buttons() As OutlookBarButtonCollection
        Get
            Return m_colButtons
        End Get
    End Property

    Public Property SelectedButton() As OutlookBarButton
        Get
            Return m_objSelectedButton
        End Get
        Set(ByVal value As OutlookBarButton)
            m_objSelectedButton = value
            Me.Invalidate()
        End Set
    End Property

    Public Property ButtonHeight() As Integer
        Get
            Return m_intButtonHeight
        End Get
        Set(ByVal value As Integer)
            m_intButtonHeight = value
            Me.Invalidate()
        End Set
    End Property

    Public Property ButtonColorHoveringTop() As Color
        Get
            Return m_clrHoveringTop
        End Get
        Set(ByVal value As Color)
            m_clrHoveringTop = value
        End Set
    End Property

    Public Property ButtonColorHoveringBottom() As Color
        Get
            Return m_clrHoveringBottom
        End Get
        Set(ByVal value As Color)
            m_clrHoveringBottom = value
        End Set
    End Property

    Public Property ButtonColorPassiveTop() As Color
        Get
            Return m_clrPassiveTop
        End Get
        Set(ByVal value As Color)
            m_clrPassiveTop = value
        End Set
    End Property

    Public Property ButtonColorPassiveBottom() As Color
        Get
            Return m_clrPassiveBottom
        End Get
        Set(ByVal value As Color)
            m_clrPassiveBottom = value
        End Set
    End Property

    Public Property ButtonColorSelectedTop() As Color
        Get
            Return m_clrSelectedTop
        End Get
        Set(ByVal value As Color)
            m_clrSelectedTop = value
        End Set
    End Property

    Public Property ButtonColorSelectedBottom() As Color
        Get
            Return m_clrSelectedBottom
        End Get
        Set(ByVal value As Color)
            m_clrSelectedBottom = value
        End Set
    End Property

    Public Property ButtonColorSelectedAndHoveringTop() As Color
        Get
            Return m_clrSelectedAndHoveringTop
        End Get
        Set(ByVal value As Color)
            m_clrSelectedAndHoveringTop = value
        End Set
    End Property

    Public Property ButtonColorSelectedAndHoveringBottom() As Color
        Get
            Return m_clrSelectedAndHoveringBottom
        End Get
        Set(ByVal value As Color)
            m_clrSelectedAndHoveringBottom = value
        End Set
    End Property

    Public Property ForeColorSelected() As Color
        Get
            Return m_clrForeColorSelected
        End Get
        Set(ByVal value As Color)
            m_clrForeColorSelected = value
        End Set
    End Property

    Public Property OutlookBarLineColor() As Color
        Get
            Return m_clrLineColor
        End Get
        Set(ByVal value As Color)
            m_clrLineColor = value
        End Set
    End Property

#End Region

#Region " Painting and mouse "

    Private Shared Function ColorOrDefault(ByVal clrValue As Color, ByVal clrDefault As Color) As Color
        If clrValue.IsEmpty Then Return clrDefault
        Return clrValue
    End Function

    ''' <summary>
    ''' Where each visible button is drawn. Below the grip the bar holds as many rows as its
    ''' height allows; when the buttons outnumber the rows, the last row shows the rest as icons.
    ''' </summary>
    Private Function ButtonBounds() As List(Of KeyValuePair(Of OutlookBarButton, Rectangle))
        Dim lstBounds As New List(Of KeyValuePair(Of OutlookBarButton, Rectangle))
        Dim lstVisible As New List(Of OutlookBarButton)
        For Each objButton As OutlookBarButton In m_colButtons
            If objButton.Visible Then lstVisible.Add(objButton)
        Next

        Dim intRows As Integer = Math.Max(1, (Me.Height - c_intGripHeight) \ Math.Max(1, m_intButtonHeight))
        Dim intFullRows As Integer = lstVisible.Count
        If lstVisible.Count > intRows Then intFullRows = intRows - 1

        For intIndex As Integer = 0 To lstVisible.Count - 1
            Dim rctButton As Rectangle
            If intIndex < intFullRows Then
                rctButton = New Rectangle(0, c_intGripHeight + intIndex * m_intButtonHeight, Me.Width, m_intButtonHeight)
            Else
                rctButton = New Rectangle((intIndex - intFullRows) * m_intButtonHeight, c_intGripHeight + intFullRows * m_intButtonHeight, m_intButtonHeight, m_intButtonHeight)
            End If
            lstBounds.Add(New KeyValuePair(Of OutlookBarButton, Rectangle)(lstVisible(intIndex), rctButton))
        Next
        Return lstBounds
    End Function

    Private Function ButtonAt(ByVal ptLocation As Point) As OutlookBarButton
        For Each objBounds As KeyValuePair(Of OutlookBarButton, Rectangle) In ButtonBounds()
            If objBounds.Value.Contains(ptLocation) Then Return objBounds.Key
        Next
        Return Nothing
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim clrLine As Color = ColorOrDefault(m_clrLineColor, SystemColors.ControlDark)
        e.Graphics.Clear(ColorOrDefault(m_clrPassiveBottom, SystemColors.Control))

        For Each objBounds As KeyValuePair(Of OutlookBarButton, Rectangle) In ButtonBounds()
            Dim objButton As OutlookBarButton = objBounds.Key
            Dim rctButton As Rectangle = objBounds.Value
            Dim enuState As ButtonState = ButtonState.Passive
            If objButton Is m_objSelectedButton Then
                enuState = ButtonState.Selected
            ElseIf objButton Is m_objHoveringButton Then
                enuState = ButtonState.Hovering
            End If

            Dim clrTop As Color
            Dim clrBottom As Color
            Select Case enuState
                Case ButtonState.Selected
                    If objButton Is m_objHoveringButton Then
                        clrTop = ColorOrDefault(m_clrSelectedAndHoveringTop, Color.FromArgb(255, 189, 105))
                        clrBottom = ColorOrDefault(m_clrSelectedAndHoveringBottom, Color.FromArgb(255, 172, 66))
                    Else
                        clrTop = ColorOrDefault(m_clrSelectedTop, Color.FromArgb(255, 217, 170))
                        clrBottom = ColorOrDefault(m_clrSelectedBottom, Color.FromArgb(255, 187, 110))
                    End If
                Case ButtonState.Hovering
                    clrTop = ColorOrDefault(m_clrHoveringTop, Color.FromArgb(255, 244, 204))
                    clrBottom = ColorOrDefault(m_clrHoveringBottom, Color.FromArgb(255, 214, 154))
                Case Else
                    clrTop = ColorOrDefault(m_clrPassiveTop, Color.FromArgb(227, 239, 255))
                    clrBottom = ColorOrDefault(m_clrPassiveBottom, Color.FromArgb(175, 210, 255))
            End Select

            Using brsButton As New LinearGradientBrush(rctButton, clrTop, clrBottom, LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(brsButton, rctButton)
            End Using
            Using penLine As New Pen(clrLine)
                e.Graphics.DrawLine(penLine, rctButton.Left, rctButton.Bottom - 1, rctButton.Right, rctButton.Bottom - 1)
            End Using

            ' A button in the icon row shows its icon only; its caption is the tooltip.
            Dim intIconSize As Integer = Math.Min(24, m_intButtonHeight - 4)
            Dim intTextLeft As Integer = 8
            If objButton.Image IsNot Nothing Then
                Dim intIconLeft As Integer = rctButton.Left + 8
                If rctButton.Width < Me.Width Then intIconLeft = rctButton.Left + (rctButton.Width - intIconSize) \ 2
                e.Graphics.DrawIcon(objButton.Image, New Rectangle(intIconLeft, rctButton.Top + (m_intButtonHeight - intIconSize) \ 2, intIconSize, intIconSize))
                intTextLeft = 16 + intIconSize
            End If
            If rctButton.Width < Me.Width Then Continue For

            Dim clrText As Color = Me.ForeColor
            If enuState = ButtonState.Selected Then clrText = ColorOrDefault(m_clrForeColorSelected, Me.ForeColor)
            TextRenderer.DrawText(e.Graphics, objButton.Text, Me.Font, New Rectangle(intTextLeft, rctButton.Top, Math.Max(0, Me.Width - intTextLeft), m_intButtonHeight), clrText, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis)
        Next

        Using penLine As New Pen(clrLine)
            e.Graphics.DrawRectangle(penLine, 0, 0, Me.Width - 1, Me.Height - 1)
        End Using
    End Sub

    ''' <summary>
    ''' Dragging the grip at the top resizes the bar by whole buttons; the main page keeps the
    ''' height in My.Settings.MainMenuBarHeight.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left AndAlso e.Y < c_intGripHeight Then
            m_intDragStartY = Control.MousePosition.Y
            m_intDragStartHeight = Me.Height
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        m_intDragStartY = -1
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If m_intDragStartY >= 0 Then
            Dim intRows As Integer = (m_intDragStartHeight - c_intGripHeight - (Control.MousePosition.Y - m_intDragStartY) + m_intButtonHeight \ 2) \ Math.Max(1, m_intButtonHeight)
            Me.Height = c_intGripHeight + Math.Max(1, Math.Min(m_colButtons.Count, intRows)) * m_intButtonHeight
            Return
        End If

        Dim objButton As OutlookBarButton = ButtonAt(e.Location)
        If e.Y < c_intGripHeight Then
            Me.Cursor = Cursors.SizeNS
        ElseIf objButton Is Nothing Then
            Me.Cursor = Cursors.Default
        Else
            Me.Cursor = Cursors.Hand
        End If
        If objButton IsNot m_objHoveringButton Then
            m_objHoveringButton = objButton
            m_objToolTip.SetToolTip(Me, If(objButton Is Nothing, "", objButton.Text))
            Me.Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        m_objHoveringButton = Nothing
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        Dim objButton As OutlookBarButton = ButtonAt(e.Location)
        If e.Button = MouseButtons.Left AndAlso objButton IsNot Nothing Then
            Me.SelectedButton = objButton
            RaiseEvent ButtonClicked(Me, objButton)
        End If
    End Sub

#End Region

End Class
